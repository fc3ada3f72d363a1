<Collection("Program")>
Public Class StartAndBrowseTests

    <Fact>
    Public Sub StartRestoresAppSettingsAndWindowSettingsAndTakesTheBrokersCookies()
        Dim Form As FrmTDWeb = ProgramFixture.Main()
        ProgramFixture.Ui(Sub()
                              Assert.Equal("127.0.0.1", Form.TxtIP.Text)
                              Assert.Equal(ProgramFixture.PlatformPort().ToString, Form.TxtPort.Text)
                              Assert.Contains("wb_session=", BK.CookieStr)
                              Form.WindowState = FormWindowState.Normal
                              Form.SetBounds(40, 30, 1000, 700)
                              Form.Close()
                          End Sub)
        Assert.Contains("FrmTDWeb^^^^Form^^^^40^^^^30^^^^1000^^^^700", File.ReadAllText(ProgramFixture.DataDir & "WindowSettings.txt"))

        ' As a new start of the program would, the closed window is gone from the registered forms.
        ProgramFixture.Ui(Sub()
                              InitializeTDBroker.FormsCollection.Forms.Remove(Form)
                              Program.Forms.FrmTDWeb.Show()
                          End Sub)
        Dim Reopened As FrmTDWeb = ProgramFixture.Main()
        Assert.NotSame(Form, Reopened)
        Assert.Equal(New Size(1000, 700), ProgramFixture.Ui(Function() Reopened.Size))
    End Sub

    <Fact>
    Public Sub GoOpensTheTypedPageAndItsCookiesReachTheBroker()
        ProgramFixture.Ui(Sub()
                              Dim Form As FrmTDWeb = DataCommunWith_C.MainForm
                              BK.CookieCollection = New CookieCollection
                              BK.CookieStr = ""
                              BK.XSRF_TOKEN = ""
                              Form.txtUrl.Text = "https://webbroker.td.com/"
                              Form.btnGo.PerformClick()
                              GeneralFunctions.Delay(2000)
                              WebFunctions.GetCookies_WebView2_Broker("https://webbroker.td.com/")
                              GeneralFunctions.Delay(500)
                          End Sub)
        ProgramFixture.Ui(Sub()
                              Assert.Equal("https://webbroker.td.com/", DataCommunWith_C.MainForm.WebView2_Broker.Source.ToString)
                              Assert.Matches("^(wb_session|XSRF-TOKEN)=\w+; (wb_session|XSRF-TOKEN)=\w+$", BK.CookieStr)
                              Assert.Contains("XSRF-TOKEN=" & BK.XSRF_TOKEN, BK.CookieStr)
                          End Sub)
    End Sub

End Class
