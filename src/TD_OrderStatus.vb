Module TD_OrderStatus

    ''' <summary>
    ''' An order of that account with the same OrderIdBroker takes the new values and loses its
    ''' NeedDelete mark; otherwise the order is added. Scanned and ListTag say whether the account was
    ''' read before and which list this is ("" the account's, "ALL" every account's).
    ''' </summary>
    Public Sub UpdateAccountOrderList(ByVal AccountName As String, ByVal NewOrder As OrderClass, ByVal OrderList As IList(Of OrderClass), ByVal Scanned As Boolean, ByVal ListTag As String)
        For Each myOrder As OrderClass In OrderList
            If myOrder.AccountName = AccountName And myOrder.OrderIdBroker = NewOrder.OrderIdBroker Then
                With myOrder
                    .Symbol = NewOrder.Symbol
                    .ExChange = NewOrder.ExChange
                    .Currency = NewOrder.Currency
                    .OrderAction = NewOrder.OrderAction
                    .BidAsk = NewOrder.BidAsk
                    .OrderType = NewOrder.OrderType
                    .OrderPrice = NewOrder.OrderPrice
                    .Duration = NewOrder.Duration
                    .OrderExpireDate = NewOrder.OrderExpireDate
                    .OrderSubmitTime = NewOrder.OrderSubmitTime
                    .LastUpdate = NewOrder.LastUpdate
                    .OrderStatus = NewOrder.OrderStatus
                    .QtyFilled = NewOrder.QtyFilled
                    .QtyOrder = NewOrder.QtyOrder
                    .AvgFilledPrice = NewOrder.AvgFilledPrice
                End With
                myOrder.NeedDelete = False
                Exit Sub
            End If
        Next
        OrderList.Add(NewOrder)
    End Sub

End Module
