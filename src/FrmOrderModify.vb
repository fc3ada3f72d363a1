Public Class FrmOrderModify


    Private Sub FrmModifyOrder_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub


    Private Sub BtnModify_Click(sender As Object, e As EventArgs) Handles BtnModify.Click
        Call ToModifyOrder()
        ' Reached only if sending returns normally; an exception leaves the dialog showing.
        Me.Hide()
    End Sub

    Private Sub ToModifyOrder()

        Dim ModifyOrder As New OrderClass
        With ModifyOrder
            '1.Information from orders
            .OrderAction = TxtOrderAction.Text
            .AccountName = TxtOrderAccountName.Text.Trim
            .OrderIdBroker = TxtOrderID.Text.Trim    'Must have!
            .OrderStatus = TxtOrderStatus.Text.Trim    'Must have! 
            .Symbol = TxtOrderSymbol.Text.Trim
            .QtyOrder = TxtOrderShares.Text.Trim
            .QtyRemain = TxtQtyRemain.Text.Trim
            .OrderType = CmbOrderType.Text.Trim
            .Duration = CmbOrderGoodTill.Text.Trim
            .OrderPrice = TxtOrderPrice.Text.Trim
            ' Local time as 17 digits, year through milliseconds.
            .OrderSubmitTime = Now.ToString("yyyyMMddHHmmssfff")
        End With
        LblSubmitTime.Text = ModifyOrder.OrderSubmitTime
        Call PlaceModifyOrderTD(ModifyOrder)
    End Sub

    Private Sub FrmModifyOrder_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' A close by the user is cancelled and the form hidden instead, so this form instance stays
        ' alive for the next modification; an application exit or shutdown closes it.
        If e.CloseReason = CloseReason.UserClosing Then
            e.Cancel = True
            Me.Hide()
        End If
    End Sub
End Class
