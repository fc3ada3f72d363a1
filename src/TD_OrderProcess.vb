Module TD_OrderProcess

    ''' <summary>
    ''' The order fills the validation template, which is posted first; when the broker accepts it, the
    ''' set-order template is posted to place it. The account's order status is then read again.
    ''' </summary>
    Public Sub PlaceNewOrderTD(ByVal NewOrder As OrderClass)
        If Not OrderAccepted(TDInfoHttp.GetWebStrTD(TDUrl_OrderValidation, Nothing, False, "", FillOrderTemplate(BK.Template_NewOrder_Validation, NewOrder))) Then Exit Sub
        If Not OrderAccepted(TDInfoHttp.GetWebStrTD(TDUrl_OrderSetOrder, Nothing, False, "", FillOrderTemplate(BK.Template_NewOrder_SetOrder, NewOrder))) Then Exit Sub
        Account.GetAccountOrderStatus(NewOrder.AccountName)
    End Sub

    Public Sub PlaceModifyOrderTD(ByVal ModifyOrder As OrderClass)
        Dim PostMsg As New JObject From {
            {"accountNumber", Replace(ModifyOrder.AccountName, "TD_", "")},
            {"orderId", ModifyOrder.OrderIdBroker},
            {"orderType", ModifyOrder.OrderType},
            {"price", ModifyOrder.OrderPrice},
            {"quantity", ModifyOrder.QtyOrder},
            {"duration", ModifyOrder.Duration}}
        If Not OrderAccepted(TDInfoHttp.GetWebStrTD(TDUrl_OrderModify, Nothing, False, "", PostMsg.ToString(Formatting.None))) Then Exit Sub
        Account.GetAccountOrderStatus(ModifyOrder.AccountName)
    End Sub

    Public Sub PlaceCancelOrderTD(ByVal CancelOrder As OrderClass)
        Dim PostMsg As New JObject From {
            {"accountNumber", Replace(CancelOrder.AccountName, "TD_", "")},
            {"orderId", CancelOrder.OrderIdBroker}}
        If Not OrderAccepted(TDInfoHttp.GetWebStrTD(TDUrl_OrderCancel, Nothing, False, "", PostMsg.ToString(Formatting.None))) Then Exit Sub
        Account.GetAccountOrderStatus(CancelOrder.AccountName)
    End Sub

    Private Function FillOrderTemplate(ByVal Template As String, ByVal myOrder As OrderClass) As String
        With myOrder
            Return Template.Replace("<ACCOUNT_NUM>", Replace(.AccountName, "TD_", "")).
                Replace("<SYMBOL>", .Symbol).
                Replace("<EXCHANGE>", .ExChange).
                Replace("<ACTION>", .OrderAction).
                Replace("<QUANTITY>", .QtyOrder).
                Replace("<ORDER_TYPE>", .OrderType).
                Replace("<PRICE>", .OrderPrice).
                Replace("<DURATION>", .Duration)
        End With
    End Function

    ''' <summary>
    ''' An empty answer failed in the request itself, which GetHttpResponse_Broker has shown; a refusal
    ''' is shown to the user here.
    ''' </summary>
    Private Function OrderAccepted(ByVal RspStr As String) As Boolean
        If RspStr.Length <= 0 Then Return False
        Dim Rsp As JObject = JObject.Parse(RspStr)
        If Rsp.Value(Of String)("status") = "OK" Then Return True
        ErroMsgProcess.ErrorMsg_Process("Order refused: " & Rsp.Value(Of String)("message"))
        Return False
    End Function

End Module
