Module TD_AccountSummary

    ''' <summary>
    ''' Reads the summary of every account as JSON, sets each account's values in AccountList and lists
    ''' them in the Accounts tab.
    ''' </summary>
    Public Sub GetAccountSummaryTD_Http()
        TDAccountSummaryStrHttp = TDInfoHttp.GetWebStrTD(TDUrl_AccountSummary, Nothing, False, "", "")
        If TDAccountSummaryStrHttp.Length <= 0 Then Exit Sub

        Dim ListAccountInfo As ListBox = My.Forms.FrmTDWeb.AccountInfoAll.ListAccountInfo
        ListAccountInfo.Items.Clear()
        For Each AccountItem As JObject In JObject.Parse(TDAccountSummaryStrHttp)("accounts")
            Dim myAccount As AccountClass = Account.GetAccountFromName("TD_" & AccountItem.Value(Of String)("accountNumber"))
            With myAccount
                .AccountType = AccountItem.Value(Of String)("accountType")
                .Currency = AccountItem.Value(Of String)("currency")
                .NetEquity = AccountItem.Value(Of String)("netEquity")
                .Cash = AccountItem.Value(Of String)("cash")
                .PositonValue = AccountItem.Value(Of String)("marketValue")
                .PositonCost = AccountItem.Value(Of String)("bookValue")
                ListAccountInfo.Items.Add(Replace(.AccountName, "TD_", "") & "  " & .AccountType & "  " & .Currency &
                    "  NetEquity: " & .NetEquity & "  Cash: " & .Cash)
            End With
        Next
    End Sub

    Public Sub SendAccountSummaryToTradingPlatForm()
        ''''Constructing the Msg :
        ''''    1. msg type : AccountSummary
        ''''    2. Account, Account ...
        Dim tmpMsg As String = "AccountSummary"
        Dim cnt As Integer = 0
        For Each myAccount As AccountClass In AccountList
            tmpMsg &= If(cnt = 0, MsgPartSeparator, MsgItemSeparator)
            cnt += 1
            With myAccount
                tmpMsg &= .AccountName & MsgFieldSeparator & .Currency & MsgFieldSeparator & .AccountType & MsgFieldSeparator & .NetEquity &
                    MsgFieldSeparator & .Cash & MsgFieldSeparator & .PositonValue & MsgFieldSeparator & .PositonCost
            End With
        Next
        SendMsgToTradingPlatform(tmpMsg)
    End Sub

    ''' <summary>
    ''' For the platform's GetAccountSummary and RefreshAccount: fetch the summary and send it.
    ''' </summary>
    Public Sub GetAccountSummary()
        GetAccountSummaryTD_Http()
        SendAccountSummaryToTradingPlatForm()
    End Sub

End Module
