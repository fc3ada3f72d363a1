<Collection("Program")>
Public Class AccountTests

    <Fact>
    Public Sub AccountSummaryListsTheBrokersAccounts()
        ProgramFixture.Ui(Sub()
                              Account.AccountList.Clear()
                              ProgramFixture.OtherTab().btnGetAccountSummary.PerformClick()
                          End Sub)
        ProgramFixture.Ui(Sub()
                              Assert.Equal({"TD_51234567", "TD_51234575"}, Account.AccountList.Select(Function(a) a.AccountName))
                              Dim Cad As AccountClass = Account.GetAccountFromName("TD_51234567")
                              Assert.Equal({"CAD", "Cash"}, {Cad.Currency, Cad.AccountType})
                              Assert.Equal(Val(Cad.Cash) + Val(Cad.PositonValue), Val(Cad.NetEquity), 2)
                              Dim Lines As String() = DataCommunWith_C.MainForm.AccountInfoAll.ListAccountInfo.Items.Cast(Of String).ToArray
                              Assert.Equal(2, Lines.Length)
                              Assert.StartsWith("51234567  Cash  CAD  NetEquity: " & Cad.NetEquity & "  Cash: " & Cad.Cash, Lines(0))
                          End Sub)
    End Sub

    <Fact>
    Public Sub HoldingsOfOneAccountThenOfAll()
        ProgramFixture.ResetAccounts()
        ProgramFixture.Ui(Sub()
                              ProgramFixture.OtherTab().CmbAccount.Text = "51234567"
                              DataCommunWith_C.MainForm.BtnGetHoldings.PerformClick()
                          End Sub)
        ProgramFixture.Ui(Sub()
                              Dim Cad As AccountClass = Account.GetAccountFromName("TD_51234567")
                              Assert.True(Cad.HoldingScanned)
                              Assert.True(Cad.AccountHoldingList.Count >= 2)
                              Assert.Equal(Cad.AccountHoldingList.Count, Account.AllAccountHoldingList.Count)
                              For Each Holding As HoldingClass In Cad.AccountHoldingList
                                  Assert.Contains(Holding.ExChange, {"CA", "US"})
                                  Assert.Equal(Val(Holding.MKTValue) - Val(Holding.BookValue), Val(Holding.PLUnrealized), 2)
                                  Assert.Equal(Val(Holding.BookValue) / Val(Holding.TotalQty), Val(Holding.AvgCost), 2)
                              Next
                              Assert.Equal("TDHoldingCheck:" & BK.HoldingCheckTimes, DataCommunWith_C.MainForm.TSSLblTDHoldingCheck.Text)
                              DataCommunWith_C.MainForm.btnGetAllAccountHoldings.PerformClick()
                              Dim Usd As AccountClass = Account.GetAccountFromName("TD_51234575")
                              Assert.True(Usd.AccountHoldingList.Count >= 2)
                              Assert.Equal(Cad.AccountHoldingList.Count + Usd.AccountHoldingList.Count, Account.AllAccountHoldingList.Count)
                          End Sub)
    End Sub

    <Fact>
    Public Sub CurrentWebHoldingsReadsThePageShown()
        ProgramFixture.ResetAccounts()
        ProgramFixture.Ui(Sub()
                              DataCommunWith_C.MainForm.WebView2_Broker.Source = New Uri(TDUrl_Holdings & "51234575")
                              GeneralFunctions.Delay(2000)
                              ProgramFixture.OtherTab().BtnGetAccountHolding.PerformClick()
                              Assert.Equal({"TD_51234575"}, Account.AllAccountHoldingList.Select(Function(h) h.AccountName).Distinct)
                          End Sub)
    End Sub

    <Fact>
    Public Sub OrderStatusOfOneAccountThenOfAll()
        ProgramFixture.ResetAccounts()
        ProgramFixture.Ui(Sub()
                              Dim Order As New OrderClass With {.AccountName = "TD_51234575", .Symbol = "STAT", .ExChange = "US", .OrderAction = "Sell",
                                  .QtyOrder = "5", .OrderType = "Limit", .OrderPrice = "7.25", .Duration = "DAY"}
                              TD_OrderProcess.PlaceNewOrderTD(Order)
                              Account.AccountList.Clear()
                              Account.AllAccountOrderList.Clear()
                              TD_AccountSummary.GetAccountSummaryTD_Http()
                              ProgramFixture.OtherTab().CmbAccount.Text = "51234575"
                              DataCommunWith_C.MainForm.BtnGetAccountOrders.PerformClick()
                              Dim Usd As AccountClass = Account.GetAccountFromName("TD_51234575")
                              Assert.True(Usd.OrderScanned)
                              Dim Placed As OrderClass = Usd.AccountOrderList.First(Function(o) o.Symbol = "STAT")
                              Assert.Equal({"Sell", "US", "Limit", "7.25", "Day", "5", "0", "Open"},
                                           {Placed.OrderAction, Placed.ExChange, Placed.OrderType, Placed.OrderPrice, Placed.Duration, Placed.QtyOrder, Placed.QtyFilled, Placed.OrderStatus})
                              Assert.Equal(Placed.OrderSubmitTime, Placed.OrderIdBroker)
                              Assert.Equal("TDOrderCheck:" & BK.OrderStatusCheckTimes, DataCommunWith_C.MainForm.TSSLblTDOrderCheckTimes.Text)
                              DataCommunWith_C.MainForm.btnGetAllAccountsOrders.PerformClick()
                              Assert.True(Account.GetAccountFromName("TD_51234567").OrderScanned)
                              Assert.Contains(Placed, Account.AllAccountOrderList)
                          End Sub)
    End Sub

    Private Const HoldingPage As String = "<span class=""td-wb-account-label__number"">90000001</span>" &
        "<div class=""td-wb-account-label__desc""><span>CAD</span> <span _ngcontent-c1="""">Cash</span></div><table><th>% of Portfolio</th>"
    Private Const HoldingRow As String = "<td aria-label=""Holdings Details""><span data-label=""CA""></span><a class=""td-wb-symbol-title"">{0}</a>" &
        "<span title=""x"">{0} Corp</span></td><td class=""ng-star-inserted""></td><td class=""ng-star-inserted"">10</td>" &
        "<td class=""ng-star-inserted"">$2.00</td><td class=""ng-star-inserted"">$1.00</td><td class=""ng-star-inserted"">$20.00</td>" &
        "<td class=""ng-star-inserted"">$15.00</td><td class=""ng-star-inserted""><span class=""g"">$5.00</span></td>"

    <Fact>
    Public Sub HoldingsPageRules()
        ProgramFixture.Ui(Sub()
                              Dim Page As String = HoldingPage & String.Format(HoldingRow, "AAA") & String.Format(HoldingRow, "BBB")
                              TDInfoWeb.GetAccountHoldingTD_Web(Page)
                              Dim Acc As AccountClass = Account.GetAccountFromName("TD_90000001")
                              Assert.Equal({"AAA", "BBB"}, Acc.AccountHoldingList.Select(Function(h) h.Symbol))
                              Assert.Equal({"CA", "AAA Corp", "10", "2.00", "1.50", "20.00", "15.00", "5"},
                                           {Acc.AccountHoldingList(0).ExChange, Acc.AccountHoldingList(0).Description, Acc.AccountHoldingList(0).TotalQty,
                                            Acc.AccountHoldingList(0).MKTPrice, Acc.AccountHoldingList(0).AvgCost, Acc.AccountHoldingList(0).MKTValue,
                                            Acc.AccountHoldingList(0).BookValue, Acc.AccountHoldingList(0).PLUnrealized})

                              Page = HoldingPage & "There are no holdings in your account"
                              TDInfoWeb.GetAccountHoldingTD_Web(Page)
                              Assert.Empty(Acc.AccountHoldingList)
                              Assert.DoesNotContain(Account.AllAccountHoldingList, Function(h) h.AccountName = "TD_90000001")

                              Page = HoldingPage & String.Format(HoldingRow, "BBB")
                              TDInfoWeb.GetAccountHoldingTD_Web(Page)
                              Assert.Equal({"BBB"}, Acc.AccountHoldingList.Select(Function(h) h.Symbol))
                              Assert.Equal({"BBB"}, Account.AllAccountHoldingList.Where(Function(h) h.AccountName = "TD_90000001").Select(Function(h) h.Symbol))
                              Assert.False(Acc.AccountHoldingList(0).NeedDelete)

                              ' A page without the holdings table, then another account's page, leave this account's holdings.
                              Page = HoldingPage.Replace("<table><th>% of Portfolio</th>", "")
                              TDInfoWeb.GetAccountHoldingTD_Web(Page)
                              Page = HoldingPage.Replace("90000001", "90000003") & String.Format(HoldingRow, "CCC")
                              TDInfoWeb.GetAccountHoldingTD_Web(Page)
                              Assert.Equal({"BBB"}, Account.AllAccountHoldingList.Where(Function(h) h.AccountName = "TD_90000001").Select(Function(h) h.Symbol))
                          End Sub)
    End Sub

    <Fact>
    Public Sub TextBetweenMarkersMayBeEmpty()
        Assert.Equal("", TDInfoHttp.GetByDiv2("a<b></b>c<b>x</b>", "<b>", "</b>"))
        Assert.Equal("xy", TDInfoHttp.GetByDiv2("a<b>xy</b>", "<b>", "</b>"))
    End Sub

    Private Const OrderPage As String = "<span ng-bind=""$ctrl.account.number"">90000002</span><div>Showing Orders 1 - 2</div>{0}<div>Showing Orders 1 - 2</div>"
    Private Const OrderRow As String = "<span ng-bind=""row.extendedTerms.orderAction"">Buy</span><span ng-if=""$ctrl.valueDefined()"">CA</span>" &
        "<span ng-bind=""row.security.type"">{0}</span><span>Bid</span><span ng-bind=""tdWbOrderStatusQuoteController.getBidPrice() | renderCurrency"">$1.00</span>" &
        "<span>Ask</span><span ng-bind=""tdWbOrderStatusQuoteController.getAskPrice() | renderCurrency"">$1.10</span>{1}" &
        "<span ng-bind=""row.submissionDate | renderDate"">2026-12-01</span><span ng-bind=""row.submissionDate | renderTimestamp"">{2} ET</span>" &
        "<span ng-class=""$ctrl.getClassesForStatus(row)"">Open</span><div ng-if=""$ctrl.showQuantityFillInfo()""><span>0</span>" &
        "<span translate=""tdWbInputDollarPercent.FILL_OF"">of</span> 300</div>{3}"

    <Fact>
    Public Sub OrderStatusPageRules()
        ProgramFixture.Ui(Sub()
                              Dim Expanded As String = String.Format(OrderRow, "GTCX",
                                  "<span ng-bind=""row.extendedTerms.triggerIndicator"">Limit</span><span ng-bind=""row.originalPriceType"">$1.05</span>" &
                                  "<span>Cancel</span><span ng-bind=""row.goodTillDate | renderDate"">(2026-12-31)</span>", "09:30:05", "")
                              Dim Collapsed As String = String.Format(OrderRow, "DAYX", "<span>Expand For details</span><span>Day</span>", "10:00:00",
                                  "<span ng-bind=""row.extendedTerms.triggerIndicator"">Stop</span><span ng-if=""isStockLimitPriceDisplayed"">$0.95</span>")
                              Dim Page As String = String.Format(OrderPage, Expanded & Collapsed)
                              TDInfoWeb.GetAccountOrderStatusTD_Web(Page)
                              Dim Orders As List(Of OrderClass) = Account.GetAccountFromName("TD_90000002").AccountOrderList.ToList
                              Assert.Equal({"GTCX", "Limit", "1.05", "GTC", "2026-12-31", "20261201 09:30:05", "300", "$1.00/$1.10"},
                                           {Orders(0).Symbol, Orders(0).OrderType, Orders(0).OrderPrice, Orders(0).Duration, Orders(0).OrderExpireDate,
                                            Orders(0).OrderIdBroker, Orders(0).QtyOrder, Orders(0).BidAsk})
                              Assert.Equal({"DAYX", "Stop", "0.95", "Day", "", "20261201 10:00:00"},
                                           {Orders(1).Symbol, Orders(1).OrderType, Orders(1).OrderPrice, Orders(1).Duration, Orders(1).OrderExpireDate, Orders(1).OrderIdBroker})

                              Page = String.Format(OrderPage, Collapsed)
                              TDInfoWeb.GetAccountOrderStatusTD_Web(Page)
                              Assert.Equal({"DAYX"}, Account.AllAccountOrderList.Where(Function(o) o.AccountName = "TD_90000002").Select(Function(o) o.Symbol))
                              Page = "<span ng-bind=""$ctrl.account.number"">90000002</span>There are no open or filled orders to view at this time."
                              TDInfoWeb.GetAccountOrderStatusTD_Web(Page)
                              Assert.Empty(Account.GetAccountFromName("TD_90000002").AccountOrderList)
                          End Sub)
    End Sub

End Class

Public Class SortTests

    Private Shared Function SortedBy(Of T)(ByVal Items As IEnumerable(Of T), ByVal PropertyName As String, ByVal Direction As ListSortDirection) As List(Of T)
        Dim Sorted As New SortableBindingList(Of T)
        For Each Item As T In Items
            Sorted.Add(Item)
        Next
        CType(Sorted, IBindingList).ApplySort(TypeDescriptor.GetProperties(GetType(T))(PropertyName), Direction)
        Return Sorted.ToList
    End Function

    <Fact>
    Public Sub ColumnsSortNumbersAsNumbers()
        Dim Holdings As HoldingClass() = {
            New HoldingClass With {.MKTPrice = "$10.50", .PctgOfPF = "40%", .OpenTime = "10:15:00", .Symbol = "b", .PLUnrealized = "12"},
            New HoldingClass With {.MKTPrice = "$9.25", .PctgOfPF = "5%", .OpenTime = "9:30:00", .Symbol = "A", .PLUnrealized = "-30"},
            New HoldingClass With {.MKTPrice = "$100.00", .PctgOfPF = "-2.5%", .OpenTime = "16:00:00", .Symbol = "c", .PLUnrealized = "-4"}}
        Assert.Equal({"$9.25", "$10.50", "$100.00"}, SortedBy(Holdings, "MKTPrice", ListSortDirection.Ascending).Select(Function(h) h.MKTPrice))
        Assert.Equal({"$100.00", "$10.50", "$9.25"}, SortedBy(Holdings, "MKTPrice", ListSortDirection.Descending).Select(Function(h) h.MKTPrice))
        Assert.Equal({"-2.5%", "5%", "40%"}, SortedBy(Holdings, "PctgOfPF", ListSortDirection.Ascending).Select(Function(h) h.PctgOfPF))
        Assert.Equal({"9:30:00", "10:15:00", "16:00:00"}, SortedBy(Holdings, "OpenTime", ListSortDirection.Ascending).Select(Function(h) h.OpenTime))
        Assert.Equal({"-30", "-4", "12"}, SortedBy(Holdings, "PLUnrealized", ListSortDirection.Ascending).Select(Function(h) h.PLUnrealized))
        Assert.Equal({"A", "b", "c"}, SortedBy(Holdings, "Symbol", ListSortDirection.Ascending).Select(Function(h) h.Symbol))
        Dim Orders As OrderClass() = {New OrderClass With {.Reason = "z"}, New OrderClass}
        Assert.Equal({Nothing, "z"}, SortedBy(Orders, "Reason", ListSortDirection.Ascending).Select(Function(o) o.Reason))
    End Sub

End Class
