''' <summary>
''' Covers what the program restores at start and saves on close, the browser's Go button, and how
''' cookies reach BK. The first test closes the shared main form and ends the program's thread, then
''' calls ProgramFixture.Start again, so the tests after it work on a new main form. The
''' cookie-header test needs no form: it parses Set-Cookie text into a new Class_Broker.
''' </summary>
<Collection("Program")>
Public Class StartAndBrowseTests

    <Fact>
    Public Sub StartRestoresAppSettingsAndWindowSettingsAndTakesTheBrokersCookies()
        ' The IP, port and session cookie checked below must already be set when the program
        ' starts.
        Dim Form As FrmTDWeb = ProgramFixture.Main()
        Dim Platform As New PlatformPeer
        ' GetHoldings waits in Delay for its page; AutoRefresh, checked meanwhile as a click does, loops inside
        ' that wait. Closing the window ends the refresh loop, and the message loop once both clicks have returned.
        ProgramFixture.Host.BeginInvoke(New Action(Sub() ProgramFixture.OtherTab().BtnGetHoldings.PerformClick()))
        ' Refreshing completes only when this checkbox change returns, which closing the window is
        ' expected to cause.
        Dim Refreshing As IAsyncResult = ProgramFixture.Host.BeginInvoke(New Action(Sub() Form.ChkAutoRefresh.CheckState = CheckState.Checked))
        ProgramFixture.Ui(Sub()
                              Assert.Equal("127.0.0.1", Form.TxtIP.Text)
                              Assert.Equal(ProgramFixture.PlatformPort().ToString, Form.TxtPort.Text)
                              Assert.Contains("wb_session=", BK.CookieStr)
                              ' Leaving any maximized state lets SetBounds set the window's own
                              ' position and size.
                              Form.WindowState = FormWindowState.Normal
                              Form.SetBounds(40, 30, 1000, 700)
                              Form.Close()
                          End Sub)
        Assert.True(Refreshing.AsyncWaitHandle.WaitOne(5000), "closing the window ends the auto-refresh loop")
        Assert.True(ProgramFixture.UiThread.Join(5000), "closing the window ends the program's message loop")
        ' The program tells the platform Exit as it closes.
        Platform.WaitFor("Exit")
        ' Saved as name, type, left, top, width and height, joined by ^^^^.
        Assert.Contains("FrmTDWeb^^^^Form^^^^40^^^^30^^^^1000^^^^700", File.ReadAllText(ProgramFixture.DataDir & "WindowSettings.txt"))

        ' A connect error that comes once the window is gone has no list to go to, and is dropped.
        DataCommunWith_C.MyDataSocket.PortServer = ProgramFixture.ClosedPort()
        DataCommunWith_C.MyDataSocket.ConnectToServer()

        ' As a new start of the program would, the closed window is gone from the registered forms.
        InitializeTDBroker.FormsCollection.Forms.Remove(Form)
        ' Start makes a new thread and Host and shows the main form again, and Main then returns
        ' the new instance.
        ProgramFixture.Start()
        Dim Reopened As FrmTDWeb = ProgramFixture.Main()
        Assert.NotSame(Form, Reopened)
        ' A size of 1000 by 700 on the new form shows that the size saved on close is applied at
        ' start.
        Assert.Equal(New Size(1000, 700), ProgramFixture.Ui(Function() Reopened.Size))
    End Sub

    <Fact>
    Public Sub GoOpensTheTypedPageAndItsCookiesReachTheBroker()
        ProgramFixture.Ui(Sub()
                              Dim Form As FrmTDWeb = DataCommunWith_C.MainForm
                              ' Cookies and token are emptied first, so anything checked later can
                              ' only come from this page visit.
                              BK.CookieCollection = New CookieCollection
                              BK.CookieStr = ""
                              BK.XSRF_TOKEN = ""
                              ' A bare host typed in the box is expected to load with https and a
                              ' trailing slash.
                              Form.txtUrl.Text = "www.td.com"
                              Form.btnGo.PerformClick()
                              Assert.Equal("https://www.td.com/", Form.WebView2_Broker.Source.ToString)
                              Form.txtUrl.Text = "https://webbroker.td.com/"
                              Form.btnGo.PerformClick()
                              ' Gives the page two seconds to load before its cookies are read
                              ' from the browser.
                              GeneralFunctions.Delay(2000)
                              WebFunctions.GetCookies_WebView2_Broker("https://webbroker.td.com/")
                              GeneralFunctions.Delay(500)
                          End Sub)
        ' A second Ui call, so the checks run only after the earlier work has returned.
        ProgramFixture.Ui(Sub()
                              Assert.Equal("https://webbroker.td.com/", DataCommunWith_C.MainForm.WebView2_Broker.Source.ToString)
                              ' Exactly two cookies, in either order, joined by "; ".
                              Assert.Matches("^(wb_session|XSRF-TOKEN)=\w+; (wb_session|XSRF-TOKEN)=\w+$", BK.CookieStr)
                              Assert.Contains("XSRF-TOKEN=" & BK.XSRF_TOKEN, BK.CookieStr)
                          End Sub)
    End Sub

    <Fact>
    Public Sub SetCookieHeadersGiveEachCookieItsExpiry()
        Dim Broker As New Class_Broker
        ' Two cookies arrive in one header separated by a comma, and each expires date also holds
        ' a comma, as in "Fri, 11 Jan", so the parse must split only between cookies.
        WebFunctions.GetCookiesFromHeaders("a=1; path=/; expires=Fri, 11 Jan 2030 06:47:54 GMT, b=2; Expires=Tuesday, 15 Jan 2030 06:47:54 GMT", "asdfd", Broker, "")
        Assert.Equal("a=1; b=2", Broker.CookieStr)
        ' Days 11 and 15 show that each cookie keeps its own expiry, even the second one, written
        ' with a full weekday name and a capital Expires.
        Assert.Equal({11, 15}, Broker.CookieCollection.Cast(Of Cookie).Select(Function(c) c.Expires.ToUniversalTime.Day))
    End Sub

End Class
