Module Account

    ''' <summary>
    ''' One broker account, keyed by AccountName: "TD_" and the account number.
    ''' </summary>
    Public Class AccountClass
        Public Property AccountName As String = ""
        Public Property Currency As String = ""
        Public Property AccountType As String = ""
        Public Property NetEquity As String = ""
        Public Property Cash As String = ""
        Public Property PositonValue As String = ""
        Public Property PositonCost As String = ""
        Public Property AccountHoldingList As New SortableBindingList(Of HoldingClass)
        Public Property AccountOrderList As New SortableBindingList(Of OrderClass)
        Public Property HoldingScanned As Boolean
        Public Property OrderScanned As Boolean
    End Class

    Public AccountList As New SortableBindingList(Of AccountClass)
    Public AllAccountHoldingList As New SortableBindingList(Of HoldingClass)
    Public AllAccountOrderList As New SortableBindingList(Of OrderClass)

    ''' <summary>
    ''' How long the program waits, pumping messages, for the browser to load a page.
    ''' </summary>
    Private Const PageLoadWait As Long = 2000

    ''' <summary>
    ''' The account of that name; one not yet listed is added to AccountList.
    ''' </summary>
    Public Function GetAccountFromName(ByVal AccountName As String) As AccountClass
        For Each myAccount As AccountClass In AccountList
            If myAccount.AccountName = AccountName Then Return myAccount
        Next
        Dim NewAccount As New AccountClass With {.AccountName = AccountName}
        AccountList.Add(NewAccount)
        Return NewAccount
    End Function

    ''' <summary>
    ''' AccountName is "TD_" and a number, or "ALL" for every account in AccountList.
    ''' </summary>
    Public Sub GetAccountHolding(ByVal AccountName As String)
        If AccountName.ToUpper = "ALL" Then
            For Each myAccount As AccountClass In AccountList.ToList
                GetAccountHolding(myAccount.AccountName)
            Next
            Exit Sub
        End If
        OpenWebPage(TDUrl_Holdings & Replace(AccountName, "TD_", ""))
        GetCurrentWebHoldings()
    End Sub

    Public Sub GetAccountOrderStatus(ByVal AccountName As String)
        If AccountName.ToUpper = "ALL" Then
            For Each myAccount As AccountClass In AccountList.ToList
                GetAccountOrderStatus(myAccount.AccountName)
            Next
            Exit Sub
        End If
        OpenWebPage(TDUrl_OrderStatus & Replace(AccountName, "TD_", ""))
        TDAccountOrderStatusStrWeb = GetCurrentWebPage()
        Dim PageStr As String = TDAccountOrderStatusStrWeb
        TDInfoWeb.GetAccountOrderStatusTD_Web(PageStr)
        BK.OrderStatusCheckTimes += 1
        My.Forms.FrmTDWeb.TSSLblTDOrderCheckTimes.Text = "TDOrderCheck:" & BK.OrderStatusCheckTimes
    End Sub

    Public Sub GetAccountHoldingAndOrders(ByVal AccountName As String)
        GetAccountHolding(AccountName)
        GetAccountOrderStatus(AccountName)
    End Sub

    ''' <summary>
    ''' Reads the holdings of the page that the browser shows now.
    ''' </summary>
    Public Sub GetCurrentWebHoldings()
        TDAccountHoldingStrWeb = GetCurrentWebPage()
        Dim PageStr As String = TDAccountHoldingStrWeb
        TDInfoWeb.GetAccountHoldingTD_Web(PageStr)
        BK.HoldingCheckTimes += 1
        My.Forms.FrmTDWeb.TSSLblTDHoldingCheck.Text = "TDHoldingCheck:" & BK.HoldingCheckTimes
    End Sub

    Private Sub OpenWebPage(ByVal Url As String)
        My.Forms.FrmTDWeb.WebView2_Broker.Source = New Uri(Url)
        GeneralFunctions.Delay(PageLoadWait)
    End Sub

    ''' <summary>
    ''' The page's HTML, which the browser hands back as a JSON string.
    ''' </summary>
    Private Function GetCurrentWebPage() As String
        Dim ScriptTask As Task(Of String) = My.Forms.FrmTDWeb.WebView2_Broker.ExecuteScriptAsync("document.documentElement.outerHTML")
        While Not ScriptTask.IsCompleted
            GeneralFunctions.Delay(10)
        End While
        Return JsonConvert.DeserializeObject(Of String)(ScriptTask.Result)
    End Function

End Module
