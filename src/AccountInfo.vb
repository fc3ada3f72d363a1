' Shows account holdings and order status in two grids bound to object properties, and turns grid
' buttons and context-menu items into calls that open the order-modify form, the new-order form,
' or send a cancel request. The constructor sets up both grids once. Rows in the order grid carry
' an OrderClass object as DataBoundItem. The Modify/Cancel cell buttons and the context menu both
' go through ModifyCurrentRowOrder and CancelCurrentRowOrder. GetNewOrderInfo reads holdings cells
' by position, so it depends on the designer's column order.
Imports System.ComponentModel

Public Class AccountInfo
    ''' <summary>
    ''' DoubleBuffered is a protected property of Control, so it is reached through reflection with
    ''' the Instance and NonPublic flags; turning it on reduces flicker while the grid repaints.
    ''' </summary>
    Public Sub DBufferDataGridView(ByRef dgv As DataGridView, ByVal setting As Boolean)
        Dim dgvType As Type = dgv.[GetType]()
        Dim pi As System.Reflection.PropertyInfo = dgvType.GetProperty("DoubleBuffered", System.Reflection.BindingFlags.Instance Or System.Reflection.BindingFlags.NonPublic)
        pi.SetValue(dgv, setting, Nothing)
    End Sub
    Public Sub New()
        ' 이 호출은 디자이너에 필요합니다.
        InitializeComponent()
        DBufferDataGridView(dgvHolding, True)
        DBufferDataGridView(dgvOrderStatus, True)
        With Me.dgvHolding
            ' With automatic columns off, only the designer's columns appear, and each one shows
            ' the bound item's property whose name matches its DataPropertyName. Every column name
            ' looked up here must exist in the designer, because a missing name returns Nothing
            ' and the assignment then throws.
            .AutoGenerateColumns = False
            .Columns("ColAccountName").DataPropertyName = "AccountName"
            .Columns("ColSymbol").DataPropertyName = "Symbol"
            .Columns("ColDescription").DataPropertyName = "Description"
            .Columns("ColExChange").DataPropertyName = "ExChange"
            .Columns("ColPrice").DataPropertyName = "MKTPrice"
            .Columns("ColQty").DataPropertyName = "TotalQty"
            .Columns("ColSettled").DataPropertyName = "SettledQty"
            .Columns("ColStatus").DataPropertyName = "Status"
            .Columns("ColAvgCost").DataPropertyName = "AvgCost"
            .Columns("ColMktValue").DataPropertyName = "MKTValue"
            .Columns("ColBookValue").DataPropertyName = "BookValue"
            .Columns("ColPL").DataPropertyName = "PLUnrealized"
            .Columns("ColReason").DataPropertyName = "Reason"
        End With

        With Me.dgvOrderStatus
            .AutoGenerateColumns = False
            .Columns("ColOrderAccountName").DataPropertyName = "AccountName"
            .Columns("ColOrderSymbol").DataPropertyName = "Symbol"
            .Columns("ColOrderExChange").DataPropertyName = "ExChange"
            .Columns("ColOrderAction").DataPropertyName = "OrderAction"
            .Columns("ColOrderType").DataPropertyName = "OrderType"
            .Columns("ColOrderDuration").DataPropertyName = "Duration"
            .Columns("ColOrderPrice").DataPropertyName = "OrderPrice"
            .Columns("ColOrderQty").DataPropertyName = "QtyOrder"
            .Columns("ColFilledInfo").DataPropertyName = "FilledInfo"
            .Columns("ColQtyFilled").DataPropertyName = "QtyFilled"
            .Columns("ColAvgFilledPrice").DataPropertyName = "AvgFilledPrice"
            .Columns("ColGTDate").DataPropertyName = "OrderExpireDate"
            .Columns("ColSubmitTime").DataPropertyName = "OrderSubmitTime"
            .Columns("ColOrderStatus").DataPropertyName = "OrderStatus"
            .Columns("ColOrderID").DataPropertyName = "OrderIdBroker"
            ' The Modify and Cancel button captions come from properties of the bound order object
            ' rather than fixed text.
            .Columns("ColModify").DataPropertyName = "ModifyButtonText"
            .Columns("ColCancel").DataPropertyName = "CancelButtonText"
            .Columns("ColOrderReason").DataPropertyName = "Reason"
        End With
    End Sub

    Private Sub DgvHolding_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvHolding.CellContentClick

    End Sub

    Private Sub ListAccountInfo_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListAccountInfo.SelectedIndexChanged

    End Sub

    Private Sub CxtMenuOrders_Opening(sender As Object, e As CancelEventArgs)

    End Sub

    Public Sub GetModifyOrderInfo(ByRef MdfyOrder As OrderClass)
        ' The form is shown first and then filled, so the fields are set on the same default
        ' instance that is on screen.
        FrmOrderModify.Show()
        With MdfyOrder
            FrmOrderModify.TxtOrderAccountName.Text = .AccountName
            FrmOrderModify.TxtExchange.Text = .ExChange
            FrmOrderModify.TxtOrderID.Text = .OrderIdBroker
            FrmOrderModify.TxtOrderStatus.Text = .OrderStatus

            ' The shares box gets the unfilled remainder. Val takes the leading number and gives 0
            ' for non-numeric text, so QtyOrder "100" and QtyFilled "30" give "70".
            FrmOrderModify.TxtOrderShares.Text = (Val(.QtyOrder) - Val(.QtyFilled)).ToString
            FrmOrderModify.TxtQtyRemain.Text = .QtyRemain
            FrmOrderModify.TxtOrderPrice.Text = .OrderPrice
            FrmOrderModify.TxtOrderSymbol.Text = .Symbol
            FrmOrderModify.CmbOrderGoodTill.Text = .Duration
            FrmOrderModify.CmbOrderType.Text = .OrderType
            ' Only "Buy" and "BUY" count as buying; any other value, including "buy", is shown as
            ' Sell.
            If .OrderAction = "Buy" Or .OrderAction = "BUY" Then
                FrmOrderModify.TxtOrderAction.Text = "Buy"
            Else
                FrmOrderModify.TxtOrderAction.Text = "Sell"
            End If
        End With
    End Sub

    Private Sub dgvOrderStatus_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvOrderStatus.CellContentClick
        ' A click on the header row gives RowIndex -1, and that case is ignored.
        If e.RowIndex < 0 Then Exit Sub
        Dim SelctRow As DataGridViewRow
        ' The row is taken from CurrentRow rather than e.RowIndex, so this relies on the clicked
        ' cell's row having become current.
        SelctRow = dgvOrderStatus.CurrentRow
        If dgvOrderStatus.Columns(e.ColumnIndex).Name = "ColModify" Then 'Modify Button Touch..
            ' The modify form opens at this form's top-left corner.
            ModifyCurrentRowOrder(SelctRow, Me.Left, Me.Top)
        ElseIf dgvOrderStatus.Columns(e.ColumnIndex).Name = "ColCancel" Then 'Cancel Button Touch..
            CancelCurrentRowOrder(SelctRow)
        End If
    End Sub
    ''' <summary>
    ''' The row's order goes to the modify form, which opens at that position.
    ''' </summary>
    Public Sub ModifyCurrentRowOrder(ByVal CurrRow As DataGridViewRow, ByVal FrmLeft As Integer, ByVal FrmTop As Integer)
        ' DataBoundItem is an Object and is converted implicitly to OrderClass, so the grid must
        ' be bound to OrderClass items.
        GetModifyOrderInfo(CurrRow.DataBoundItem)
        FrmOrderModify.Left = FrmLeft
        FrmOrderModify.Top = FrmTop
        FrmOrderModify.BringToFront()
    End Sub

    Public Sub CancelCurrentRowOrder(ByVal CurrRow As DataGridViewRow)
        ' The bound order object itself is passed to the cancel request, not the cell values.
        TD_OrderProcess.PlaceCancelOrderTD(CurrRow.DataBoundItem)
    End Sub

    'No Use..
    Public Sub GetCancelOrderInfo(ByRef myOrder As OrderClass)


    End Sub

    Private Sub ToolStripModifyOrder_Click(sender As Object, e As EventArgs) Handles ToolStripModifyOrder.Click
        Dim DgvTemp As DataGridView
        ' SourceControl is the grid that opened the context menu. The CurrentRow check skips the
        ' action when no row is current, for example on an empty grid.
        DgvTemp = CxtMenuOrderStatus.SourceControl
        If DgvTemp.CurrentRow IsNot Nothing Then
            ModifyCurrentRowOrder(DgvTemp.CurrentRow, Me.Left, Me.Top)
        End If
    End Sub

    Private Sub ToolStripCancelOrder_Click(sender As Object, e As EventArgs) Handles ToolStripCancelOrder.Click
        Dim DgvTemp As DataGridView
        DgvTemp = CxtMenuOrderStatus.SourceControl
        If DgvTemp.CurrentRow IsNot Nothing Then
            CancelCurrentRowOrder(DgvTemp.CurrentRow)
        End If
    End Sub

    Private Sub BuyToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles BuyToolStripMenuItem.Click
        GetNewOrderInfo("Buy")
    End Sub

    Private Sub SellToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SellToolStripMenuItem.Click
        GetNewOrderInfo("Sell")
    End Sub
    Private Sub GetNewOrderInfo(ByVal NewOrderAction As String)
        Dim dgvPfolio As DataGridView
        dgvPfolio = CxtMenuHoldings.SourceControl
        If dgvPfolio.CurrentRow IsNot Nothing Then
            Dim CurrRow As DataGridViewRow
            CurrRow = dgvPfolio.CurrentRow
            Dim tmpPrice As Single

            ' Cells are read by column position, so the indices 0, 1, 3, 5 and 7 follow the
            ' designer's column order, not the DataPropertyName mapping.
            FrmOrderNew.CmbAccount.Text = CurrRow.Cells(0).Value.ToString
            FrmOrderNew.CmbAction.Text = NewOrderAction
            FrmOrderNew.TxtOrderSymbol.Text = CurrRow.Cells(1).Value.ToString
            FrmOrderNew.CmbExChange.Text = CurrRow.Cells(3).Value.ToString
            FrmOrderNew.TxtOrderShares.Text = CurrRow.Cells(5).Value.ToString
            If NewOrderAction = "Buy" Then
                ' A buy starts from the fixed price text "0.005", converted to Single.
                tmpPrice = "0.005"
            Else
                ' A sell starts from the value in cell 7 plus 0.01, so 1.25 becomes 1.26, then
                ' converted to text and back to Single.
                tmpPrice = (CSng(CurrRow.Cells(7).Value) + 0.01).ToString
            End If
            FrmOrderNew.TxtOrderPrice.Text = tmpPrice

        End If
        ' The form is shown even when no row is current; its fields then keep whatever they held
        ' before.
        FrmOrderNew.Show()
        FrmOrderNew.BringToFront()
    End Sub

    Private Sub RichTextBox1_TextChanged(sender As Object, e As EventArgs)

    End Sub
End Class
