Public Class FrmOrderNew
    ''' <summary>
    ''' A close by the user is cancelled and the form only hidden, so this instance and its entered
    ''' values survive for the next Show; an application exit or shutdown closes it.
    ''' </summary>
    Private Sub FrmOrderNew_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If e.CloseReason = CloseReason.UserClosing Then
            e.Cancel = True
            Me.Hide()
        End If
    End Sub

    Private Sub BtnSendOrder_Click(sender As Object, e As EventArgs) Handles BtnSendOrder.Click
        Dim NewOrder As New OrderClass
        With NewOrder
            .OrderAction = CmbAction.Text
            .AccountName = CmbAccount.Text.Trim
            ' InStr is 1-based and returns 0 when absent, so "TD_" anywhere in the name skips the
            ' prefix: "Cash" becomes "TD_Cash", while "MyTD_X" stays as it is.
            If (InStr(.AccountName, "TD_") <= 0) Then .AccountName = "TD_" & .AccountName
            .Symbol = TxtOrderSymbol.Text.Trim
            .ExChange = CmbExChange.Text.Trim
            .QtyOrder = TxtOrderShares.Text.Trim
            .QtyRemain = .QtyOrder
            .OrderType = CmbOrderType.Text.Trim
            .Duration = CmbOrderGoodTill.Text.Trim
            .OrderPrice = TxtOrderPrice.Text.Trim
            ' This gives 17 digits of local time down to milliseconds, which sort in time order as
            ' text.
            .OrderSubmitTime = Now.ToString("yyyyMMddHHmmssfff")

            LblSubmitTime.Text = NewOrder.OrderSubmitTime

        End With
        TD_OrderProcess.PlaceNewOrderTD(NewOrder)

    End Sub

    Private Sub FrmOrderNew_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub

    Private Sub TxtOrderSymbol_TextChanged(sender As Object, e As EventArgs) Handles TxtOrderSymbol.TextChanged

    End Sub
End Class
