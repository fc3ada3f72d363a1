''' <summary>
''' Exercises the socket link between the program and the trading platform, with the test acting as
''' the platform through PlatformPeer or by accepting on ProgramFixture.Platform itself. The tests
''' check what the program sends after the Connected handshake and how it handles a NewOrder
''' command. They also cover a refused connection and a platform that drops the link. The last test
''' checks that the account-info button connects, stays in the auto-refresh loop and writes the
''' platform address to AppSettings.txt.
''' </summary>
<Collection("Program")>
Public Class PlatformTests

    <Fact>
    Public Sub ConnectedBringsSummaryHoldingsAndOrdersAndANewOrderCommandIsPlaced()
        ProgramFixture.ResetAccounts()
        ' Loads holdings and orders for every account before connecting, so the program has data
        ' to report once it is told Connected.
        ProgramFixture.Ui(Sub() Account.GetAccountHoldingAndOrders("ALL"))
        Using Platform As New PlatformPeer
            ' The program speaks first with a Connected message; the test's reply, Atom|Connected,
            ' is what the summary, holding and order-status messages are expected to follow.
            Assert.StartsWith("Connected|", Platform.WaitFor("Connected|"))
            Platform.Send("Atom|Connected")
            ' The summary must start with the first account, CAD, Cash and a number, as in
            ' AccountSummary|TD_51234567,CAD,Cash,1234.50,
            Assert.Matches("^AccountSummary\|TD_51234567,CAD,Cash,[0-9.]+,", Platform.WaitFor("AccountSummary|"))
            Platform.WaitFor("AccountHolding|TD_51234575|TD_51234575,")
            Platform.WaitFor("AccountOrderStatus|TD_51234567")

            ' The fields of this command are not decoded here; only their echo in the status reply
            ' below is checked.
            Platform.Send("Atom|NewOrder,TD_51234575,PLAT,US,,Sell,30,Limit,4.40,DAY,20261215093000000,A17")
            ' Passing PLAT as Part skips order-status messages for this account that were sent
            ' before the new order appeared.
            Dim Orders As String = Platform.WaitFor("AccountOrderStatus|TD_51234575|", "PLAT")
            ' The reply reorders the fields: action and type come before duration, which comes
            ' back as Day, then price 4.40 before quantity 30.
            Assert.Contains("TD_51234575,PLAT,US,Sell,Limit,Day,4.40,30,0,", Orders)
        End Using
    End Sub

    <Fact>
    Public Sub ConnectWithNoPlatformListeningShowsTheError()
        ProgramFixture.Ui(Sub()
                              Dim Form As FrmTDWeb = DataCommunWith_C.MainForm
                              DataCommunWith_C.MyDataSocket = Nothing
                              Form.BtnDisconnect.PerformClick()
                              ' ClosedPort gives a port where nothing listens, so this connect is
                              ' refused.
                              Form.TxtPort.Text = ProgramFixture.ClosedPort().ToString
                              Form.BtnConnect.PerformClick()
                              GeneralFunctions.Delay(300)
                              ' The platform port is put back at once, because later tests share
                              ' this form and connect through it.
                              Form.TxtPort.Text = ProgramFixture.PlatformPort().ToString
                              Assert.Contains("Error: Cannot connect to server. Please try later.", Form.ListBoxCommute.Items.Cast(Of String))
                              ' After the failure the connect button stays enabled for another
                              ' try.
                              Assert.True(Form.BtnConnect.Enabled)
                          End Sub)
    End Sub

    <Fact>
    Public Sub APlatformThatClosesWithoutExitLeavesTheProgramIdle()
        ' Accepting starts before the click so the program's connection is caught; its Result is
        ' the test's end of that link.
        Dim Accepting As Task(Of TcpClient) = ProgramFixture.Platform.AcceptTcpClientAsync()
        ProgramFixture.Ui(Sub() DataCommunWith_C.MainForm.BtnConnect.PerformClick())
        Assert.True(Accepting.Wait(10000), "the program connects to the platform")
        ' The test's end closes without sending Atom|Exit, which is the case under test.
        Accepting.Result.Close()
        Thread.Sleep(500)
        ' After a settle pause, under one second of processor time over two seconds shows the
        ' program is not busy-looping on the closed link.
        Dim Before As TimeSpan = System.Diagnostics.Process.GetCurrentProcess().TotalProcessorTime
        Thread.Sleep(2000)
        Assert.True((System.Diagnostics.Process.GetCurrentProcess().TotalProcessorTime - Before).TotalSeconds < 1, "the program rests once the platform has closed")
    End Sub

    <Fact>
    Public Sub GetAccountInfoReadsEverythingAndConnects()
        ProgramFixture.Ui(Sub()
                              ' Empty lists, so the counts checked below can come only from this
                              ' click.
                              Account.AccountList.Clear()
                              Account.AllAccountHoldingList.Clear()
                              Account.AllAccountOrderList.Clear()
                          End Sub)
        Dim Accepting As Task(Of TcpClient) = ProgramFixture.Platform.AcceptTcpClientAsync()
        ' The click runs on the program's thread while this one waits for the connection.
        Dim Clicking As IAsyncResult = ProgramFixture.Host.BeginInvoke(New Action(Sub() DataCommunWith_C.MainForm.btnGetAccountInfo.PerformClick()))
        ' Allows up to 90 s for the click's work to reach the connect.
        Assert.True(Accepting.Wait(90000), "the program connects to the platform")
        ProgramFixture.WaitUntil(Function() DataCommunWith_C.MainForm.ChkAutoRefresh.Checked, "auto-refresh on")
        ' The click has not returned, because auto-refresh keeps it running, so the checks below
        ' run while it is still in progress.
        Assert.False(Clicking.IsCompleted, "the click goes on in the auto-refresh loop")
        ProgramFixture.Ui(Sub()
                              Assert.Equal(2, Account.AccountList.Count)
                              ' And, not AndAlso, evaluates both flags; either way each account
                              ' must have scanned both holdings and orders.
                              Assert.True(Account.AccountList.All(Function(a) a.HoldingScanned And a.OrderScanned))
                              ' The combined holding list must equal the per-account lists added
                              ' up: accounts with 3 and 4 holdings give 7.
                              Assert.Equal(Account.AccountList.Sum(Function(a) a.AccountHoldingList.Count), Account.AllAccountHoldingList.Count)
                              DataCommunWith_C.MyDataSocket.CloseSockets()
                              ' Unchecking is what the next assertion expects to end the click's
                              ' loop.
                              DataCommunWith_C.MainForm.ChkAutoRefresh.Checked = False
                          End Sub)
        Assert.True(Clicking.AsyncWaitHandle.WaitOne(5000), "unchecking AutoRefresh ends the loop")
        Accepting.Result.Close()
        Assert.Equal("127.0.0.1^^^^" & ProgramFixture.PlatformPort(), File.ReadAllLines(ProgramFixture.DataDir & "AppSettings.txt")(1))
    End Sub

End Class
