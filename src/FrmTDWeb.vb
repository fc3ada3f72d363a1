' Hosts an embedded WebView2 browser for the broker's web site and drives the app's account
' workflow from it. On load the form registers itself, prepares the HTTP handler and data grids,
' then opens two pages in turn and copies each page's cookies into PublicVar.BK after a pause. The
' account button copies cookies again, reads the summary, holdings and orders with them, connects
' the data socket and turns on auto-refresh, which loops on the UI thread through
' GeneralFunctions.Delay until the checkbox is cleared. A response listener, attached once the
' browser core is ready, watches the broker's traffic: it rebuilds the shared cookie string, keeps
' an access token from a token response, and marks the web session logged in when a page shows
' account details. Closing the form stops the loop, saves state, closes the socket and ends the
' message loop on a later idle.
Imports System.IO
Imports System.Net
Imports System.Net.Http
Imports System.Threading
Imports Microsoft.Web.WebView2.WinForms
Imports Microsoft.Web.WebView2.Core
Imports Newtonsoft
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq


Public Class FrmTDWeb
    ''' <summary>
    ''' Account panel made in Load and docked into the first tab; its two grids show Account's
    ''' shared holding and order lists rather than lists of its own.
    ''' </summary>
    Public AccountInfoAll As AccountInfo
    ''' <summary>
    ''' Set only by the response listener, the first time a response body containing "Account
    ''' Details" is read; while False, each status 200 response from the broker site is read in
    ''' full.
    ''' </summary>
    Public WebLoggedIn As Boolean

    ''' <summary>
    ''' Steps run in order: the form is registered and the HTTP handler prepared before any cookies
    ''' are taken. Each Delay before a cookie read gives the browser time to load the page, and the
    ''' home site's cookies are taken before the browser moves to the broker page.
    ''' </summary>
    Private Sub FrmTDWeb_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        DataCommunWith_C.MainForm = Me
        InitializeTDBroker.FormsCollection.Forms.Add(Me)
        InitializeTDBroker.CreateDir()
        WebFunctions.Ini_HttpHandler()
        AccountInfoAll = New AccountInfo
        TabAllAccount.TabPages(0).Controls.Add(AccountInfoAll)
        AccountInfoAll.Dock = System.Windows.Forms.DockStyle.Fill

        AccountInfoAll.dgvHolding.DataSource = Account.AllAccountHoldingList
        AccountInfoAll.dgvOrderStatus.DataSource = Account.AllAccountOrderList

        ' The browser starts on the home site while the address box and UrlStr already name the
        ' broker page, which is opened only after the first cookie pass.
        WebView2_Broker.BringToFront()
        WebView2_Broker.Source = New Uri("https://www.td.com")
        txtUrl.Text = "https://webbroker.td.com"
        UrlStr = txtUrl.Text.Trim()
        InitializeTDBroker.Initialize_app()

        GeneralFunctions.Delay(2000)
        WebFunctions.GetCookies_WebView2_Broker("https://www.td.com")
        GeneralFunctions.Delay(500)
        PublicVar.BK.CookieStr = PublicVar.BK.CookieStr
        GeneralFunctions.Delay(1000)
        WebView2_Broker.Source = New Uri("https://webbroker.td.com")
        GeneralFunctions.Delay(2000)
        WebFunctions.GetCookies_WebView2_Broker("https://webbroker.td.com/")
        GeneralFunctions.Delay(500)
        PublicVar.BK.CookieStr = PublicVar.BK.CookieStr
    End Sub

    ''' <summary>
    ''' Shows the string form of sender in the address box.
    ''' </summary>
    Private Sub ShowUrl(sender As Object, e As EventArgs)
        txtUrl.Text = sender.ToString()
    End Sub

    ''' <summary>
    ''' Unchecking comes first so a running refresh loop stops at its next check; the idle handler
    ''' is added before the saves so that the loop can end once closing is done.
    ''' </summary>
    Private Sub frmTDWeb_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Unchecking ends the auto-refresh loop, which would otherwise outlive the window.
        ChkAutoRefresh.Checked = False
        AddHandler Application.Idle, AddressOf EndMessageLoopAfterClose
        InitializeTDBroker.SaveFormAndControlSettings("C:\Stock\AtomBrokerData\WindowSettings.txt")
        FileProcess.SaveHoldingToFile()
        FileProcess.SaveOrdersToFile()


        ' Socket close errors are caught so that closing goes on; a message mentioning "Thread"
        ' leaves at once and any other only sets iiii.
        Try
            If DataCommunWith_C.MyDataSocket IsNot Nothing Then
                DataCommunWith_C.MyDataSocket.CloseSockets()
            End If

        Catch ex As Exception
            If InStr(ex.Message, "Thread", CompareMethod.Text) > 0 Then
                Exit Try
            Else
                iiii = 1
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Ends the message loop once it is idle after the close with no click left waiting in Delay. Mono's
    ''' DoEvents, inside Delay, drops the quit message that the close posts, and would drop one posted here
    ''' while a click still waits: Mono raises no Idle inside DoEvents but turns Idle back on as each
    ''' DoEvents ends, so a click that waited inside another click's wait lets Idle come in the outer wait.
    ''' Mono posts a quit message to the application's main form and loses it once that form is gone, so
    ''' the form is taken off first.
    ''' </summary>
    Private Sub EndMessageLoopAfterClose(sender As Object, e As EventArgs)
        If GeneralFunctions.DelayDepth > 0 Then Exit Sub
        ' Taken off before exiting so a second idle cannot run it again.
        RemoveHandler Application.Idle, AddressOf EndMessageLoopAfterClose
        My.Application.ApplicationContext.MainForm = Nothing
        Application.ExitThread()
    End Sub

    Private Sub btnGo_Click(sender As Object, e As EventArgs) Handles btnGo.Click
        UrlStr = txtUrl.Text.Trim()
        ' An address typed without a scheme is taken as https, as a browser's address bar does.
        If InStr(UrlStr, "://") <= 0 Then UrlStr = "https://" & UrlStr
        WebView2_Broker.Source = New Uri(UrlStr)
    End Sub

    Private Sub txtUrl_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtUrl.KeyPress
        If e.KeyChar = Microsoft.VisualBasic.ChrW(Keys.Return) Then
            UrlStr = txtUrl.Text.Trim()
            If InStr(UrlStr, "://") <= 0 Then UrlStr = "https://" & UrlStr
            WebView2_Broker.Source = New Uri(UrlStr)
        End If
    End Sub

    Private Sub btnGetAccountInfo_Click(sender As Object, e As EventArgs) Handles btnGetAccountInfo.Click
        GetAccountInfo_ConnectToAtom()
    End Sub

    ''' <summary>
    ''' Cookies are copied from three addresses, each followed by a two-second pause, before the
    ''' summary request and the read of every account's holdings and orders. Because setting
    ''' CheckState at the end runs the whole refresh loop inside its handler, this call does not
    ''' return until auto-refresh is turned off.
    ''' </summary>
    Public Sub GetAccountInfo_ConnectToAtom()
        WebFunctions.GetCookies_WebView2_Broker("https://webbroker.td.com/")
        GeneralFunctions.Delay(2000)
        PublicVar.BK.CookieStr = PublicVar.BK.CookieStr
        WebFunctions.GetCookies_WebView2_Broker("https://webbroker.td.com/waw/brk/wb/wbr/static/main/index.html?=#/page/balances")
        GeneralFunctions.Delay(2000)
        PublicVar.BK.CookieStr = PublicVar.BK.CookieStr
        WebFunctions.GetCookies_WebView2_Broker("https://www.td.com")
        GeneralFunctions.Delay(2000)
        PublicVar.BK.CookieStr = PublicVar.BK.CookieStr
        TD_AccountSummary.GetAccountSummaryTD_Http()
        GeneralFunctions.Delay(2000)

        ' "ALL" reads every account; the per-account buttons pass one account name with a fixed
        ' prefix instead.
        Account.GetAccountHoldingAndOrders("ALL")
        ' A window closed while the accounts were read is not connected or refreshed.
        If IsDisposed Then Exit Sub
        PublicVar.BK.Logout_Msg_Sent = False
        InitializeTDBroker.SaveAppSettings("C:\Stock\AtomBrokerData\AppSettings.txt")
        ' InitializeSocket_C has to run first, since it is what creates MyDataSocket for
        ' ConnectToServer.
        DataCommunWith_C.InitializeSocket_C()
        DataCommunWith_C.MyDataSocket.ConnectToServer()
        ' Setting CheckState raises CheckStateChanged, which starts the refresh loop; under Mono, setting
        ' Checked does not. If it is already checked, no event fires.
        ChkAutoRefresh.CheckState = CheckState.Checked

    End Sub

    Private Sub btnTDHome_Click(sender As Object, e As EventArgs) Handles btnTDHome.Click
        WebView2_Broker.Source = New Uri("https://webbroker.td.com")
    End Sub


    ''' <summary>
    ''' The same save-then-connect steps as the end of GetAccountInfo_ConnectToAtom, without reading
    ''' accounts or starting auto-refresh.
    ''' </summary>
    Private Sub BtnConnect_Click(sender As Object, e As EventArgs) Handles BtnConnect.Click
        InitializeTDBroker.SaveAppSettings("C:\Stock\AtomBrokerData\AppSettings.txt")
        DataCommunWith_C.InitializeSocket_C()
        DataCommunWith_C.MyDataSocket.ConnectToServer()
    End Sub

    Private Sub BtnDisconnect_Click(sender As Object, e As EventArgs) Handles BtnDisconnect.Click
        ' MyDataSocket is only created by InitializeSocket_C, so before any connect there is nothing
        ' to close.
        If DataCommunWith_C.MyDataSocket IsNot Nothing Then DataCommunWith_C.MyDataSocket.CloseSockets()
        BtnConnect.Enabled = True
    End Sub

    Private Sub Timer_RefreshWebHolding_Tick(sender As Object, e As EventArgs) Handles Timer_RefreshWebHolding.Tick
        WebView2_Broker.Refresh()
    End Sub

    Private Sub Timer_RefreshWebOrderStatus_Tick(sender As Object, e As EventArgs) Handles Timer_RefreshWebOrderStatus.Tick
        ' Each tick only waits three seconds through Delay, which keeps other messages running
        ' meanwhile.
        GeneralFunctions.Delay(3000)
    End Sub


    Private Sub btnGetAccountSummary_Click(sender As Object, e As EventArgs) Handles btnGetAccountSummary.Click
        TD_AccountSummary.GetAccountSummaryTD_Http()

    End Sub

    Private Sub btnGetAccountHoldings_Click(sender As Object, e As EventArgs) Handles btnGetAllAccountHoldings.Click
        Account.GetAccountHolding("All")
    End Sub

    Private Sub ChkAutoRefresh_CheckedChanged(sender As Object, e As EventArgs) Handles ChkAutoRefresh.CheckedChanged
    End Sub

    ''' <summary>
    ''' This loop ends when ChkAutoRefresh is unchecked, as closing the window does; the wait between
    ''' refreshes ends then too. Next(300, 600) * 1000 gives 300000 to 599000; if Delay counts
    ''' milliseconds, that is about five to ten minutes between refreshes.
    ''' </summary>
    Private Sub RefreshHoldingAndOrders()
        Do While ChkAutoRefresh.Checked
            Dim RefreshWait As Long = GeneralFunctions.MyRndWebRefresh.Next(300, 600) * 1000
            ' TickCount counts milliseconds; the inner loop checks the box every 100 ms, so
            ' unchecking ends a wait of up to ten minutes in about that long.
            Dim WaitStart As Long = System.Environment.TickCount
            Do While ChkAutoRefresh.Checked And System.Environment.TickCount - WaitStart < RefreshWait
                GeneralFunctions.Delay(100)
            Loop
            ' Checked is tested again because it may have been cleared during the wait; with no
            ' accounts in AccountList nothing is fetched and the loop just waits again.
            If ChkAutoRefresh.Checked And Account.AccountList.Count > 0 Then
                Account.GetAccountHoldingAndOrders("ALL")
            End If
        Loop
    End Sub

    ''' <summary>
    ''' FrmOrderNew and the two order forms below are VB default instances, so repeated clicks show
    ''' and raise the same window each time.
    ''' </summary>
    Private Sub BtnNewOrder_Click(sender As Object, e As EventArgs) Handles BtnNewOrder.Click
        FrmOrderNew.Show()
        FrmOrderNew.BringToFront()
    End Sub

    Private Sub BtnModifyOrder_Click(sender As Object, e As EventArgs) Handles BtnModifyOrder.Click
        FrmOrderModify.Show()
        FrmOrderModify.BringToFront()
    End Sub

    Private Sub BtnCancelOrder_Click(sender As Object, e As EventArgs) Handles BtnCancelOrder.Click
        FrmOrderCancel.Show()
        FrmOrderCancel.BringToFront()
    End Sub

    Private Sub BtnGetAccountHolding_Click(sender As Object, e As EventArgs) Handles BtnGetAccountHolding.Click
        Account.GetCurrentWebHoldings()
    End Sub

    Private Sub BtnGetAllOrders_Click(sender As Object, e As EventArgs) Handles btnGetAllAccountsOrders.Click
        Account.GetAccountOrderStatus("ALL")
    End Sub

    Private Sub BtnGetAccountOrders_Click(sender As Object, e As EventArgs) Handles BtnGetAccountOrders.Click
        ' The trimmed combo box text with the fixed prefix names a single account, where the
        ' all-accounts buttons pass "ALL".
        Account.GetAccountOrderStatus("TD_" + CmbAccount.Text.Trim)
    End Sub

    Private Sub BtnGetHoldings_Click(sender As Object, e As EventArgs) Handles BtnGetHoldings.Click
        Account.GetAccountHolding("TD_" + CmbAccount.Text.Trim)
    End Sub

    Private Sub BtnTest_Click(sender As Object, e As EventArgs) Handles BtnTest.Click
        ' Sets the account selector's value to 5 and then calls change on it; both scripts are
        ' started without awaiting, so neither call waits for the page.
        WebView2_Broker.ExecuteScriptAsync("document.getElementById('td-wb-dropdown-account-selector').value=5;")
        WebView2_Broker.ExecuteScriptAsync("document.getElementById('td-wb-dropdown-account-selector').change();")

    End Sub

    ''' <summary>
    ''' The refresh loop runs inside this handler, so whatever set CheckState stays inside it until
    ''' the box is unchecked, while Delay keeps other events running.
    ''' </summary>
    Private Sub ChkAutoRefresh_CheckStateChanged(sender As Object, e As EventArgs) Handles ChkAutoRefresh.CheckStateChanged
        If ChkAutoRefresh.Checked Then
            RefreshHoldingAndOrders()
        Else

        End If
    End Sub

    Private Sub txtUrl_TextChanged(sender As Object, e As EventArgs) Handles txtUrl.TextChanged

    End Sub

    ''' <summary>
    ''' The response listener can only be attached here, since CoreWebView2 exists only once
    ''' initialization has completed.
    ''' </summary>
    Private Sub WebView2_Broker_CoreWebView2InitializationCompleted(sender As Object, e As CoreWebView2InitializationCompletedEventArgs) Handles WebView2_Broker.CoreWebView2InitializationCompleted
        AddHandler WebView2_Broker.CoreWebView2.WebResourceResponseReceived, AddressOf CoreWebView2_WebResourceResponseReceived
    End Sub


    ''' <summary>
    ''' An Async Sub resumes its awaits on the UI thread, and an exception leaving it would go to
    ''' the message loop, so the whole body sits in a Try whose errors are dropped.
    ''' </summary>
    Private Async Sub CoreWebView2_WebResourceResponseReceived(sender As Object, e As CoreWebView2WebResourceResponseReceivedEventArgs)
        Try
            Dim s As String
            Dim strResponse As String
            Dim strLocation As String
            If e.Response IsNot Nothing Then
                s = ""
                Dim ss As String = e.Request.Uri
                iiii = 1
                ' Only requests whose address contains PublicVar.BK.Domain are handled; any other
                ' response is ignored.
                If InStr(ss, PublicVar.BK.Domain) > 0 Then
                    If InStr(ss, "webbroker.td.com") > 0 Then
                        iiii = 1
                        If Me.WebLoggedIn = False Then
                            If e.Response.StatusCode = 200 Then
                                Dim httpStream As System.IO.Stream = Await e.Response.GetContentAsync()
                                Dim httpReader As IO.TextReader = New IO.StreamReader(httpStream)
                                strResponse = httpReader.ReadToEnd
                            End If
                        End If
                    End If
                    ' Two exact sign-in addresses each cause a cookie copy from the browser for
                    ' the matching site, so cookies set during sign-in reach PublicVar.BK.
                    If ss = "https://client.bnc.ca/" Then
                        GetCookies_WebView2_Broker("https://client.bnc.ca")
                    ElseIf ss = "https://wb.authentication.td.com/uap-ui/?consumer=webbroker&locale=en_CA#/uap/login" Then
                        GetCookies_WebView2_Broker("https://webbroker.td.com")

                    End If
                    s = PublicVar.BK.CookieStr

                    If e.Response.Headers.Contains("Location") Then
                        strLocation = e.Response.Headers.GetHeader("Location")
                    End If
                    If e.Response.Headers.Contains("set-cookie") Then
                        For icount As Integer = 0 To e.Response.Headers.Count - 1
                            Dim key As String = e.Response.Headers(icount).Key
                            If key = "set-cookie" Then
                                strLocation = e.Response.Headers(icount).Value

                            End If
                        Next
                    End If


                    ' Rebuilt from PublicVar.BK.CookieCollection on every matching response, so
                    ' the string always follows what the collection holds at that moment.
                    PublicVar.BK.CookieStr = WebFunctions.GetCookieStrFromCookieCollection(PublicVar.BK.CookieCollection)

                    If InStr(e.Request.Uri.ToString, "https://client.bnc.ca/nbdb/accounts/holdings") > 0 Then
                        If e.Response.StatusCode = 200 Then
                            Dim httpStream As System.IO.Stream = Await e.Response.GetContentAsync()
                            Dim httpReader As IO.TextReader = New IO.StreamReader(httpStream)
                            strResponse = httpReader.ReadToEnd
                            If InStr(strResponse, "First time signing in") > 0 Then
                                iiii = 1
                            End If
                        End If
                    End If
                    ' A status 200 reply from the token address is parsed only when its request
                    ' body contains both "code" and "redirectUri", and its body contains "Bearer";
                    ' then accessToken is kept and IsLoggedIn set. A request with no body ends the
                    ' handler here, skipping the "Account Details" check below.
                    If InStr(e.Request.Uri.ToString, "https://api.bnc.ca/bnc/prod-out/public/iamxoauth/api/v1/tokens") > 0 Then
                        If e.Response.StatusCode = 200 Then
                            If e.Request.Content Is Nothing Then
                                Exit Sub
                            End If
                            Using reader As New System.IO.StreamReader(e.Request.Content)
                                Dim content = reader.ReadToEnd()
                                If InStr(content, "code") > 0 AndAlso InStr(content, "redirectUri") > 0 Then
                                    Dim httpStream As System.IO.Stream = Await e.Response.GetContentAsync()
                                    Dim httpReader As IO.TextReader = New IO.StreamReader(httpStream)
                                    strResponse = httpReader.ReadToEnd
                                    If InStr(strResponse, "Bearer") > 0 Then
                                        Dim obj As Newtonsoft.Json.Linq.JObject = JObject.Parse(strResponse)
                                        PublicVar.BK.Token_Auth = obj.Item("accessToken")
                                        PublicVar.BK.IsLoggedIn = True
                                        iiii = 1
                                    End If

                                End If


                            End Using
                        End If
                    End If
                    ' strResponse holds the body read last in this call; if none was read it is
                    ' Nothing, and InStr then returns 0, so nothing changes.
                    If InStr(strResponse, "Account Details") > 0 Then
                        iiii = 1
                        If Me.WebLoggedIn = False Then
                            Me.WebLoggedIn = True
                        End If

                    End If
                End If
            End If
        Catch ex As Exception
        End Try

    End Sub

End Class
