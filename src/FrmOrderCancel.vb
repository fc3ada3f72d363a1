''' <summary>
''' Builds an OrderClass from the account name, order status and broker order ID text boxes, stamps
''' it with the current local time to the millisecond, passes it to
''' TD_OrderProcess.PlaceCancelOrderTD, then hides the form.
''' </summary>
Public Class FrmOrderCancel

    Private Sub FrmCancelOrder_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub
    Private Sub btnCancelOrder_Click(sender As Object, e As EventArgs) Handles btnCancelOrder.Click
        Dim sOrder As New OrderClass
        With sOrder
            .AccountName = txtAccountName.Text
            .OrderStatus = TxtOrderStatus.Text
            .OrderIdBroker = txtOrderId.Text
            .OrderSubmitTime = Now.ToString("yyyyMMddHHmmssfff")
        End With
        TD_OrderProcess.PlaceCancelOrderTD(sOrder)
        Me.Hide()
    End Sub
End Class
