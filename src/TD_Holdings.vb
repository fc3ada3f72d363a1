Module TD_Holdings

    ''' <summary>
    ''' A holding of that account and symbol already in the list takes the new values and loses its
    ''' NeedDelete mark; otherwise the holding is added.
    ''' </summary>
    Public Sub PutHoldingIntoHoldingList(ByVal AccountName As String, ByVal HoldingList As IList(Of HoldingClass), ByVal NewHolding As HoldingClass)
        For Each myHolding As HoldingClass In HoldingList
            If myHolding.AccountName = AccountName And myHolding.Symbol = NewHolding.Symbol Then
                With myHolding
                    .Description = NewHolding.Description
                    .ExChange = NewHolding.ExChange
                    .Status = NewHolding.Status
                    .TotalQty = NewHolding.TotalQty
                    .SettledQty = NewHolding.SettledQty
                    .PendingQty = NewHolding.PendingQty
                    .Safekeeping = NewHolding.Safekeeping
                    .MKTPrice = NewHolding.MKTPrice
                    .AvgCost = NewHolding.AvgCost
                    .MKTValue = NewHolding.MKTValue
                    .BookValue = NewHolding.BookValue
                    .PLUnrealized = NewHolding.PLUnrealized
                End With
                myHolding.NeedDelete = False
                Exit Sub
            End If
        Next
        HoldingList.Add(NewHolding)
    End Sub

End Module
