' Parses the broker's holdings and order-status HTML pages into the in-memory account data and
' sends the results to the trading platform. Both parsers use the same flag-then-sweep scheme.
' Every stored item of the account named "TD_" plus the page's account number is marked
' NeedDelete, and each row found on the page is passed to the TD_Holdings or TD_OrderStatus
' routine for both the account's own list and the all-accounts list. Items still flagged
' afterwards are removed, the account's scanned flag is set, and DataCommunWith_C sends the
' account. Fields are found by exact markup strings through GeneralFunctions.Get_Value.
Option Explicit On

Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports Newtonsoft.Json.Linq

Module TDInfoWeb

    Public TDAccountSummaryStrWeb As String
    Public TDAccountHoldingStrWeb As String
    Public TDAccountOrderStatusStrWeb As String

    ''' <summary>
    ''' The page text is ByRef and is cut down in place further on, so the caller's string is
    ''' shortened as well.
    ''' </summary>
    Public Sub GetAccountHoldingTD_Web(ByRef AccountHoldingWebStr As String)
        'Symbol,Best_Bid,Best_Ask,Dividen,Description,'Currenc',Acquisition_Date,MKTPrice,PositonCost,PnLUnrealized,PLUnrealized_PCT
        'NeedDelete,NeedUpdate,AccountName,Issuer,Description,Type,ListExChange,SettledQty,PendingQty,UnSettledQty,AvgCost,ACB,MKTPrice,BookValue,MKTValue,PercentPort
        Dim pos, i As Integer
        Dim TDAccount As Account.AccountClass

        If AccountHoldingWebStr.Length <= 0 Then Exit Sub
        ' The Text comparison makes this no-holdings check case-insensitive.
        Dim NoHoldings As Boolean = InStr(AccountHoldingWebStr, "There are no holdings in your account", CompareMethod.Text) > 0

        ' The key is built from the page's account number, so number 12345 gives "TD_12345". This
        ' key selects the account and matches stored holdings by AccountName.
        Dim AccountStr As String = GeneralFunctions.Get_Value(AccountHoldingWebStr, "class=""td-wb-account-label__number", ">", "<")

        AccountStr = "TD_" + AccountStr

        Dim myhold As HoldingClass
        ' Every holding of this account is flagged in both lists before parsing; rows are then put
        ' back through PutHoldingIntoHoldingList, and whatever is still flagged at Sweep is
        ' removed.
        TDAccount = Account.GetAccountFromName(AccountStr)
        For Each myhold In Account.AllAccountHoldingList
            If myhold.AccountName = AccountStr Then
                myhold.NeedDelete = True
            End If
        Next
        For Each myhold In TDAccount.AccountHoldingList
            If myhold.AccountName = AccountStr Then
                myhold.NeedDelete = True
            End If
        Next

        With TDAccount
            .Currency = GeneralFunctions.Get_Value(AccountHoldingWebStr, "class=""td-wb-account-label__desc""><span", ">", "<")
            .AccountType = GeneralFunctions.Get_Value(AccountHoldingWebStr, "<span _ngcontent", ">", "<")
            ' Strips the currency code (CAD or USD), line breaks and spaces, e.g. "12,345.67 CAD"
            ' becomes "12,345.67".
            .NetEquity = GeneralFunctions.Get_Value(AccountHoldingWebStr, "class=""td-wb-account-totals__total-balance-amount", ">", "<").
                Replace("CAD", "").
                Replace("USD", "").
                Replace(vbCrLf, "").
                Replace(" ", "")
            .Cash = GeneralFunctions.Get_Value(AccountHoldingWebStr, ">Cash Balance</div><div", ">", "<")
            .PositonValue = GeneralFunctions.Get_Value(AccountHoldingWebStr, ">Investments</div><div", ">", "<")
            .PositonCost = GeneralFunctions.Get_Value(AccountHoldingWebStr, "class=""td-wb-holdings-di-totals__value td-wb-holdings-di-totals__value--book", ">", "<")

        End With
        ' With no holdings left, the sweep removes every holding of this account and the empty list is sent.
        If NoHoldings Then GoTo Sweep
        ' Everything before the "% of Portfolio" column header is dropped, so the split below
        ' starts at the holdings table.
        pos = InStr(AccountHoldingWebStr, ">% of Portfolio<", CompareMethod.Text)
        ' Leaving here skips the sweep and the send, and the flags set above stay on; the sweep of the
        ' all-accounts list only removes holdings of the account it reads.
        If pos <= 0 Then
            Exit Sub
        End If
        AccountHoldingWebStr = Mid(AccountHoldingWebStr, pos)


        Dim HoldingRows() As String
        ' Element 0 is the table text before the first row marker, so the loop starts at 1; a page
        ' with one holding gives two elements.
        HoldingRows = Split(AccountHoldingWebStr, "Holdings Details")
        Dim tempStr As String
        Dim myholdclass As HoldingClass

        Dim tmpInt As Integer

        For i = 1 To HoldingRows.Length - 1
            tempStr = HoldingRows(i)
            myholdclass = New HoldingClass
            With myholdclass
                .AccountName = AccountStr
                ' The exchange comes from the row's country label, "CA" or "US", and is empty
                ' otherwise.
                If InStr(tempStr, "-label=""CA""") > 0 Then
                    .ExChange = "CA"
                ElseIf InStr(tempStr, "-label=""US""") > 0 Then
                    .ExChange = "US"
                Else
                    .ExChange = ""

                End If
                .Symbol = GeneralFunctions.Get_Value(tempStr, "-symbol-title", ">", "<")

                If .Symbol.Length = 0 Then
                    tmpInt = 1
                End If
                ' Line breaks are removed and each run of seven spaces becomes one before
                ' CleanStr.
                .Description = GeneralFunctions.CleanStr(GeneralFunctions.Get_Value(tempStr, "title=", ">", "<").
                    Replace(vbCrLf, "").
                    Replace("       ", " "))

                pos = InStr(tempStr, ">Halted<", CompareMethod.Text)
                If pos > 0 Then
                    .Status = "Halted"
                Else
                    .Status = ""
                End If

                ' The status cell is read to step past it; a halted row keeps "Halted".
                Dim StatusCell As String = GeneralFunctions.Get_Value(tempStr, "class=""ng-star-inserted", ">", "<")
                If pos <= 0 Then .Status = StatusCell
                ' Identical Get_Value calls fill different fields, so, as with the status cell
                ' above, each read relies on the one before it having moved past its cell. These
                ' lines must therefore keep their order: quantity, market price, average cost,
                ' market value, book value, P&L.
                .TotalQty = GeneralFunctions.CleanStr(GeneralFunctions.Get_Value(tempStr, "class=""ng-star-inserted", ">", "<"))
                .SettledQty = ""
                .PendingQty = ""
                .Safekeeping = ""
                .MKTPrice = GeneralFunctions.CleanStr(GeneralFunctions.Get_Value(tempStr, "class=""ng-star-inserted", "$", "<"))
                .AvgCost = GeneralFunctions.CleanStr(GeneralFunctions.Get_Value(tempStr, "class=""ng-star-inserted", "$", "<"))
                .MKTValue = GeneralFunctions.CleanStr(GeneralFunctions.Get_Value(tempStr, "class=""ng-star-inserted", "$", "<"))
                .BookValue = GeneralFunctions.CleanStr(GeneralFunctions.Get_Value(tempStr, "class=""ng-star-inserted", "$", "<"))
                .PLUnrealized = GeneralFunctions.CleanStr(GeneralFunctions.Get_Value(tempStr, "class=""ng-star-inserted""><span class=", ">", "<"))
                ' The parsed P&L is replaced by market value minus book value, with Val taking
                ' each string's leading number; "1500.50" and "1200" give "300.5".
                .PLUnrealized = (Val(.MKTValue) - Val(.BookValue)).ToString()

                ' Average cost is recomputed as book value over quantity, for example 1200 / 100 =
                ' 12 passed to PriceFormat. The positive-quantity check keeps this from dividing
                ' by zero.
                If IsNumeric(.BookValue) And Val(.TotalQty) > 0 Then
                    .AvgCost = GeneralFunctions.PriceFormat(Val(.BookValue) / Val(.TotalQty))

                End If
            End With

            ' The same HoldingClass instance is offered to the account's list and to the
            ' all-accounts list.
            TD_Holdings.PutHoldingIntoHoldingList(AccountStr, TDAccount.AccountHoldingList, myholdclass)
            TD_Holdings.PutHoldingIntoHoldingList(AccountStr, Account.AllAccountHoldingList, myholdclass)

        Next

Sweep:
        ' The lists are walked backward so that RemoveAt never shifts an item not yet visited. The
        ' account list is swept by flag alone, while the shared list is swept only for this
        ' account's entries.
        For i = TDAccount.AccountHoldingList.Count - 1 To 0 Step -1
            If TDAccount.AccountHoldingList(i).NeedDelete Then

                TDAccount.AccountHoldingList.RemoveAt(i)
            End If
        Next
        For i = Account.AllAccountHoldingList.Count - 1 To 0 Step -1
            If Account.AllAccountHoldingList(i).NeedDelete And Account.AllAccountHoldingList(i).AccountName = AccountStr Then

                Account.AllAccountHoldingList.RemoveAt(i)
            End If
        Next
        ' HoldingScanned becomes True after the first full pass. The account's holdings are then
        ' sent, even when the list is empty.
        If Not TDAccount.HoldingScanned Then TDAccount.HoldingScanned = True
        DataCommunWith_C.SendAccountHoldingToTradingPlatform(TDAccount)

        Exit Sub

    End Sub


    ''' <summary>
    ''' StrOrderStatusWeb is ByRef and is cut to the order table in place, so the caller's string is
    ''' changed too.
    ''' </summary>
    Public Sub GetAccountOrderStatusTD_Web(ByRef StrOrderStatusWeb As String)
        Dim pos As Integer
        Dim posEnd As Integer


        Dim AccountStr As String
        AccountStr = GeneralFunctions.Get_Value(StrOrderStatusWeb, "$ctrl.account.number", ">", "<")
        AccountStr = "TD_" + AccountStr


        Dim myOrder As OrderClass
        Dim NewOrder As OrderClass

        Dim myAccount As Account.AccountClass = Account.GetAccountFromName(AccountStr)

        ' Same flag-then-sweep scheme as for holdings: orders not seen again are removed after
        ' label Sweep.
        For Each myOrder In Account.AllAccountOrderList
            If myOrder.AccountName = AccountStr Then
                myOrder.NeedDelete = True
            End If
        Next
        For Each myOrder In myAccount.AccountOrderList
            If myOrder.AccountName = AccountStr Then
                myOrder.NeedDelete = True
            End If
        Next


        ' When the no-orders text is present (case-insensitive), no rows are parsed and the sweep
        ' removes every stored order of this account.
        If InStr(StrOrderStatusWeb, "no open Or filled orders To view at this time", CompareMethod.Text) > 0 Then
            GoTo Sweep
        End If

        ' The rows are taken between the first and second ">Showing Orders" markers. pos + 20
        ' moves past the first marker (15 characters) and five more characters.
        pos = InStr(StrOrderStatusWeb, ">Showing Orders")
        StrOrderStatusWeb = Mid(StrOrderStatusWeb, pos + 20)
        posEnd = InStr(StrOrderStatusWeb, ">Showing Orders")
        StrOrderStatusWeb = Mid(StrOrderStatusWeb, 1, posEnd - 1)


        Dim OrderRows() As String
        ' Element 0 lies before the first order action, so rows start at index 1.
        OrderRows = Split(StrOrderStatusWeb, "row.extendedTerms.orderAction") 'Sell Buy Cancel Replace

        Dim OrderRow As String

        Dim BidPrice As String
        Dim AskPrice As String

        For i As Integer = 1 To OrderRows.Length - 1
            OrderRow = OrderRows(i)

            NewOrder = New OrderClass
            With NewOrder
                .OrderBroker = "TD"
                .AccountName = AccountStr
                .OrderAction = GeneralFunctions.Get_Value(OrderRow, ">", ">", "<")


                .ExChange = GeneralFunctions.Get_Value(OrderRow, "ctrl.valueDefined()"">", ">", "<")
                .Symbol = GeneralFunctions.Get_Value(OrderRow, "row.security.type", ">", "<")
                .Description = ""

                ' Each cut drops the text up to just past a label, with pos + 6 skipping the
                ' five-character ">Bid<" or ">Ask<" and one more character. As a result, every
                ' later lookup in this row sees only the text after the Ask label, so moving a
                ' read above these cuts changes what it finds.
                pos = InStr(OrderRow, ">Bid<", CompareMethod.Text)
                OrderRow = Mid(OrderRow, pos + 6)
                BidPrice = GeneralFunctions.Get_Value(OrderRow, "tdWbOrderStatusQuoteController.getBidPrice() | renderCurrency", ">", "<")

                pos = InStr(OrderRow, ">Ask<", CompareMethod.Text)
                OrderRow = Mid(OrderRow, pos + 6)
                AskPrice = GeneralFunctions.Get_Value(OrderRow, "tdWbOrderStatusQuoteController.getAskPrice() | renderCurrency", ">", "<")

                .BidAsk = BidPrice & "/" & AskPrice


                ' A collapsed row shows ">Expand For details<". Its type and price are marked
                ' UNKNOWN here and read by position further down.
                If 0 < InStr(OrderRow, ">Expand For details<", CompareMethod.Binary) Then
                    .OrderType = "UNKNOWN"
                    .OrderPrice = "UNKNOWN"
                Else
                    .OrderType = GeneralFunctions.Get_Value(OrderRow, "row.extendedTerms.triggerIndicator", ">", "<")

                    .OrderPrice = GeneralFunctions.CleanStr(GeneralFunctions.Get_Value(OrderRow, "row.originalPriceType", ">", "<"))
                End If


                ' These checks are case-sensitive: a Cancel label gives GTC, a Day label gives
                ' Day, and anything else leaves the duration empty.
                If 0 < InStr(OrderRow, ">Cancel<", CompareMethod.Binary) Then
                    .Duration = "GTC"
                ElseIf 0 < InStr(OrderRow, ">Day<", CompareMethod.Binary) Then
                    .Duration = "Day"
                Else
                    .Duration = ""
                End If


                pos = InStr(OrderRow, ".goodTillDate | renderDate")
                If pos = 0 Then
                    .OrderExpireDate = ""
                Else

                    Dim GoodTillDate As String = GeneralFunctions.Get_Value(OrderRow, ".goodTillDate | renderDate", ">", "<")
                    ' The parentheses around the displayed date are stripped.
                    GoodTillDate = Replace(Replace(GoodTillDate, "(", ""), ")", "")
                    .OrderExpireDate = GoodTillDate
                End If

                Dim SubmitDate As String = GeneralFunctions.Get_Value(OrderRow, "row.submissionDate | renderDate", ">", "<")
                ' The ET suffix is removed before the time is joined to the date for CDate. CDate
                ' parses with the current culture and throws if the joined text is not a date.
                Dim SubmitTime As String = GeneralFunctions.Get_Value(OrderRow, "row.submissionDate | renderTimestamp", ">", "<").Replace("ET", "").Trim

                Dim SubmitDateTime As Date = CDate(SubmitDate + " " + SubmitTime)
                ' The yyyyMMdd HH:mm:ss text also becomes LastUpdate and OrderIdBroker below.
                .OrderSubmitTime = SubmitDateTime.ToString("yyyyMMdd HH:mm:ss")


                .OrderStatus = GeneralFunctions.Get_Value(OrderRow, "getClassesForStatus", ">", "<")
                .QtyFilled = GeneralFunctions.CleanStr(GeneralFunctions.Get_Value(OrderRow, "showQuantityFillInfo()", "span>", "<"))
                .QtyOrder = GeneralFunctions.CleanStr(GeneralFunctions.Get_Value(OrderRow, "tdWbInputDollarPercent.FILL_OF", "/span>", "<"))


                pos = InStr(OrderRow, "> at <")
                If pos > 0 Then
                    .AvgFilledPrice = GeneralFunctions.CleanStr(GeneralFunctions.Get_Value(OrderRow, ">", ">", "<"))
                Else
                    .AvgFilledPrice = ""
                End If

                ' For collapsed rows, the type is the text between the first ">" and "<" after
                ' "triggerIndicator"; that marker is 16 characters, so pos + 16 starts right after
                ' it. For example, " x>Limit </td" gives "Limit", and an empty tag stores
                ' "UnKnown".
                If NewOrder.OrderType = "UNKNOWN" Then
                    pos = InStr(OrderRow, "triggerIndicator")
                    OrderRow = Mid(OrderRow, pos + 16)

                    pos = InStr(OrderRow, ">")
                    posEnd = InStr(OrderRow, "<")
                    If posEnd > pos + 1 Then
                        .OrderType = Mid(OrderRow, pos + 1, posEnd - pos - 1).Trim
                    Else
                        .OrderType = "UnKnown"
                    End If

                    ' The price is read the same way after "isStockLimitPriceDisplayed", whose 26
                    ' characters are skipped by pos + 26.
                    pos = InStr(OrderRow, "isStockLimitPriceDisplayed")
                    OrderRow = Mid(OrderRow, pos + 26)

                    pos = InStr(OrderRow, ">")
                    posEnd = InStr(OrderRow, "<")
                    If posEnd > pos + 1 Then
                        .OrderPrice = GeneralFunctions.CleanStr(Mid(OrderRow, pos + 1, posEnd - pos - 1).Trim)
                    Else
                        .OrderPrice = "UnKnown"
                    End If

                End If

                ' The currency is copied from the exchange label read earlier.
                .Currency = .ExChange
                .LastUpdate = .OrderSubmitTime
                .OrderBroker = "TD"
                .OrderIdBroker = .OrderSubmitTime ''the minute is not enough, more data should be added...

            End With

            ' The new order is merged into the account's list and then into the shared list,
            ' tagged "" and "ALL" respectively. OrderScanned is still False on the first scan,
            ' because it is set only after the sweep.
            TD_OrderStatus.UpdateAccountOrderList(AccountStr, NewOrder, myAccount.AccountOrderList, myAccount.OrderScanned, "")
            TD_OrderStatus.UpdateAccountOrderList(AccountStr, NewOrder, Account.AllAccountOrderList, myAccount.OrderScanned, "ALL")

        Next


Sweep:
        ' Orders still flagged are removed back to front; in the shared list, only those of this
        ' account are removed.
        For i As Integer = myAccount.AccountOrderList.Count - 1 To 0 Step -1
            If myAccount.AccountOrderList(i).NeedDelete Then

                myAccount.AccountOrderList.RemoveAt(i)
            End If
        Next
        For i As Integer = Account.AllAccountOrderList.Count - 1 To 0 Step -1
            If Account.AllAccountOrderList(i).NeedDelete And Account.AllAccountOrderList(i).AccountName = AccountStr Then
                Account.AllAccountOrderList.RemoveAt(i)
            End If
        Next
        ' OrderScanned turns True only after a full scan, and the account's order status is then
        ' sent, even when no orders remain.
        If Not myAccount.OrderScanned Then myAccount.OrderScanned = True
        DataCommunWith_C.SendAccontOrderStatusMsgToTradingPlatform(myAccount)
    End Sub

End Module
