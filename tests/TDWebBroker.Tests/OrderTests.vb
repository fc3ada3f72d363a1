''' <summary>
''' Drives order placement, modification and cancellation through the program's forms and the
''' account grid. Each test first empties the account lists and reloads them through ResetAccounts,
''' then runs every form step on the program's thread through ProgramFixture.Ui. Each check reads
''' the same OrderClass object taken once from Account.AllAccountOrderList, so the later asserts
''' expect modify and cancel to change that object's fields.
''' </summary>
<Collection("Program")>
Public Class OrderTests

    <Fact>
    Public Sub NewOrderFromItsFormThenModifyAndCancelThroughTheGrid()
        ProgramFixture.ResetAccounts()
        ' The whole form sequence runs in one Ui call, so the click and the lookup of the new
        ' order happen in order on the program's thread, and the lambda's return hands the
        ' OrderClass back to the test thread.
        Dim Placed As OrderClass = ProgramFixture.Ui(
            Function()
                Program.Forms.FrmOrderNew.Show()
                ' The account is typed as the bare number, and the first assertion expects it
                ' stored as AccountName with a TD_ prefix: 51234567 becomes TD_51234567.
                Program.Forms.FrmOrderNew.CmbAccount.Text = "51234567"
                Program.Forms.FrmOrderNew.CmbAction.Text = "Buy"
                Program.Forms.FrmOrderNew.TxtOrderSymbol.Text = "NEWO"
                Program.Forms.FrmOrderNew.CmbExChange.Text = "CA"
                Program.Forms.FrmOrderNew.TxtOrderShares.Text = "100"
                Program.Forms.FrmOrderNew.CmbOrderType.Text = "Limit"
                Program.Forms.FrmOrderNew.TxtOrderPrice.Text = "10.50"
                Program.Forms.FrmOrderNew.CmbOrderGoodTill.Text = "GTC"
                Program.Forms.FrmOrderNew.BtnSendOrder.PerformClick()
                ' First throws if the click added no order with this symbol, and Ui rethrows that
                ' on the test thread.
                Return Account.AllAccountOrderList.First(Function(o) o.Symbol = "NEWO")
            End Function)
        ' Two arrays let one assertion check six fields, and quantity and price stay strings as
        ' typed, so the price is "10.50" and not "10.5".
        Assert.Equal({"TD_51234567", "Buy", "100", "10.50", "GTC", "Open"},
                     {Placed.AccountName, Placed.OrderAction, Placed.QtyOrder, Placed.OrderPrice, Placed.Duration, Placed.OrderStatus})

        ProgramFixture.Ui(Sub()
                              Dim Grid As DataGridView = DataCommunWith_C.MainForm.AccountInfoAll.dgvOrderStatus
                              ' The row is found by reference to the placed order rather than by
                              ' index, so the test doesn't depend on where the row sits.
                              Dim Row As DataGridViewRow = Grid.Rows.Cast(Of DataGridViewRow).First(Function(r) r.DataBoundItem Is Placed)
                              ' The two numbers are a screen position: the modify form is expected
                              ' to open at (50, 60), prefilled with the row's id, shares and
                              ' price.
                              DataCommunWith_C.MainForm.AccountInfoAll.ModifyCurrentRowOrder(Row, 50, 60)
                              Assert.Equal({Placed.OrderIdBroker, "100", "10.50"}, {Program.Forms.FrmOrderModify.TxtOrderID.Text, Program.Forms.FrmOrderModify.TxtOrderShares.Text, Program.Forms.FrmOrderModify.TxtOrderPrice.Text})
                              Assert.Equal(New Point(50, 60), Program.Forms.FrmOrderModify.Location)
                              Program.Forms.FrmOrderModify.TxtOrderPrice.Text = "10.75"
                              Program.Forms.FrmOrderModify.TxtOrderShares.Text = "200"
                              Program.Forms.FrmOrderModify.BtnModify.PerformClick()
                              ' A modify keeps the order Open while taking the new price and share
                              ' count.
                              Assert.Equal({"10.75", "200", "Open"}, {Placed.OrderPrice, Placed.QtyOrder, Placed.OrderStatus})

                              ' The row is looked up again after the modify rather than reusing
                              ' the earlier Row.
                              Row = Grid.Rows.Cast(Of DataGridViewRow).First(Function(r) r.DataBoundItem Is Placed)
                              DataCommunWith_C.MainForm.AccountInfoAll.CancelCurrentRowOrder(Row)
                              Assert.Equal("Cancelled", Placed.OrderStatus)
                          End Sub)
    End Sub

    <Fact>
    Public Sub CancelFormCancelsAndARefusalReachesTheUser()
        ProgramFixture.ResetAccounts()
        ProgramFixture.Ui(Sub()
                              ' This order is placed through TD_OrderProcess without the new-order
                              ' form, so the cancel form has something to act on.
                              TD_OrderProcess.PlaceNewOrderTD(New OrderClass With {.AccountName = "TD_51234575", .Symbol = "CANF", .ExChange = "US",
                                  .OrderAction = "Buy", .QtyOrder = "1", .OrderType = "Limit", .OrderPrice = "1.00", .Duration = "DAY"})
                              Dim Placed As OrderClass = Account.AllAccountOrderList.First(Function(o) o.Symbol = "CANF")
                              Program.Forms.FrmOrderCancel.Show()
                              Program.Forms.FrmOrderCancel.txtAccountName.Text = "TD_51234575"
                              ' The cancel form takes the account and the broker's order id, not
                              ' the symbol.
                              Program.Forms.FrmOrderCancel.txtOrderId.Text = Placed.OrderIdBroker
                              Program.Forms.FrmOrderCancel.btnCancelOrder.PerformClick()
                              Assert.Equal("Cancelled", Placed.OrderStatus)

                              ' A quantity of "0" is sent so that the order is refused.
                              TD_OrderProcess.PlaceNewOrderTD(New OrderClass With {.AccountName = "TD_51234575", .Symbol = "ZERO", .ExChange = "US",
                                  .OrderAction = "Buy", .QtyOrder = "0", .OrderType = "Limit", .OrderPrice = "1.00", .Duration = "DAY"})
                              ' Gives the refusal 300 ms to reach ListBoxCommute before the list
                              ' is read.
                              GeneralFunctions.Delay(300)
                              Assert.Contains("Error: Order refused: Quantity must be above 0", DataCommunWith_C.MainForm.ListBoxCommute.Items.Cast(Of String))
                              ' A refused order is not added to the order list.
                              Assert.DoesNotContain(Account.AllAccountOrderList, Function(o) o.Symbol = "ZERO")
                          End Sub)
    End Sub

End Class
