''' <summary>
''' Starts the program once for the tests that need it: its data folder, AppSettings.txt pointing at a
''' platform listener of the tests' own on 127.0.0.1, and the main form, on a thread that runs a message
''' loop as the program's own would. The broker stand-in runs beside it (tests/run.sh).
''' </summary>
Public Class ProgramFixture
    Public Const DataDir As String = "C:/Stock/AtomBrokerData/"
    Public Shared Host As Control
    Public Shared Platform As TcpListener
    Public Shared UiThread As Thread

    Public Sub New()
        ' The runner works in the tests' folder, where tests/run.sh made the program's data folder anew.
        For Each FileName As String In Directory.GetFiles(Path.Combine(Path.GetDirectoryName(GetType(ProgramFixture).Assembly.Location), "Data"))
            File.Copy(FileName, DataDir & "TD_CA/" & Path.GetFileName(FileName), True)
        Next
        Platform = New TcpListener(IPAddress.Loopback, 0)
        Platform.Start()
        File.WriteAllLines(DataDir & "AppSettings.txt", {"AtomTraderIP^^^^Port", "127.0.0.1^^^^" & PlatformPort()})
        Start()
    End Sub

    ''' <summary>
    ''' Starts the program's thread and shows its main form, as a start of the program does.
    ''' </summary>
    Public Shared Sub Start()
        Dim Ready As New ManualResetEvent(False)
        UiThread = New Thread(Sub()
                                Host = New Control()
                                Dim CreateHandle As IntPtr = Host.Handle
                                Ready.Set()
                                AddHandler Application.ThreadException, Sub(sender, e) Console.WriteLine("On the program's thread: " & e.Exception.ToString)
                                Application.Run()
                            End Sub)
        UiThread.SetApartmentState(ApartmentState.STA)
        UiThread.IsBackground = True
        UiThread.Start()
        Ready.WaitOne()
        Ui(Sub() Program.Forms.FrmTDWeb.Show())
    End Sub

    Public Shared Function PlatformPort() As Integer
        Return CType(Platform.LocalEndpoint, IPEndPoint).Port
    End Function

    ''' <summary>
    ''' A port on 127.0.0.1 where nothing listens.
    ''' </summary>
    Public Shared Function ClosedPort() As Integer
        Dim Closed As New TcpListener(IPAddress.Loopback, 0)
        Closed.Start()
        Dim Port As Integer = CType(Closed.LocalEndpoint, IPEndPoint).Port
        Closed.Stop()
        Return Port
    End Function

    ''' <summary>
    ''' Runs the work on the program's thread and waits for it; its exception is the test's.
    ''' </summary>
    Public Shared Sub Ui(ByVal Work As Action)
        Ui(Function()
               Work()
               Return True
           End Function)
    End Sub

    Public Shared Function Ui(Of T)(ByVal Work As Func(Of T)) As T
        Dim Failure As Exception = Nothing
        Dim Result As T
        Dim Call1 As IAsyncResult = Host.BeginInvoke(New Action(Sub()
                                                                    Try
                                                                        Result = Work()
                                                                    Catch ex As Exception
                                                                        Failure = ex
                                                                    End Try
                                                                End Sub))
        If Not Call1.AsyncWaitHandle.WaitOne(120000) Then Throw New TimeoutException("The program's thread did not answer.")
        If Failure IsNot Nothing Then Throw New Exception("On the program's thread: " & Failure.ToString, Failure)
        Return Result
    End Function

    Public Shared Function Main() As FrmTDWeb
        Return Ui(Function() DataCommunWith_C.MainForm)
    End Function

    ''' <summary>
    ''' The main form with its Other tab shown, as a user opens it to reach the buttons there.
    ''' </summary>
    Public Shared Function OtherTab() As FrmTDWeb
        DataCommunWith_C.MainForm.TabControl1.SelectedTab = DataCommunWith_C.MainForm.TabPage_Other
        Return DataCommunWith_C.MainForm
    End Function

    Public Shared Sub WaitUntil(ByVal Condition As Func(Of Boolean), ByVal What As String, Optional ByVal Seconds As Integer = 30)
        Dim Until As Date = Now.AddSeconds(Seconds)
        While Not Ui(Condition)
            If Now > Until Then Throw New TimeoutException("Waited for: " & What)
            Thread.Sleep(200)
        End While
    End Sub

    ''' <summary>
    ''' Empties the program's lists, then reads the stand-in's accounts through the summary job.
    ''' </summary>
    Public Shared Sub ResetAccounts()
        Ui(Sub()
               Account.AccountList.Clear()
               Account.AllAccountHoldingList.Clear()
               Account.AllAccountOrderList.Clear()
               TD_AccountSummary.GetAccountSummaryTD_Http()
           End Sub)
    End Sub
End Class

<CollectionDefinition("Program")>
Public Class ProgramCollection
    Implements ICollectionFixture(Of ProgramFixture)
End Class

''' <summary>
''' The trading platform's side of one connection: messages end in "&lt;EOF Msg&gt;".
''' </summary>
Public Class PlatformPeer
    Implements IDisposable
    Private ReadOnly Client As TcpClient
    Private Pending As String = ""
    Public ReadOnly Received As New List(Of String)

    Public Sub New()
        Dim Accepting As Task(Of TcpClient) = ProgramFixture.Platform.AcceptTcpClientAsync()
        ProgramFixture.Ui(Sub() DataCommunWith_C.MainForm.BtnConnect.PerformClick())
        If Not Accepting.Wait(10000) Then Throw New TimeoutException("The program did not connect.")
        Client = Accepting.Result
        Client.ReceiveTimeout = 500
    End Sub

    Public Sub Send(ByVal Msg As String)
        Dim Bytes As Byte() = Text.Encoding.UTF8.GetBytes(Msg & "<EOF Msg>")
        Client.GetStream().Write(Bytes, 0, Bytes.Length)
    End Sub

    ''' <summary>
    ''' The first message received that starts with Head and holds Part.
    ''' </summary>
    Public Function WaitFor(ByVal Head As String, Optional ByVal Part As String = "", Optional ByVal Seconds As Integer = 40) As String
        Dim Until As Date = Now.AddSeconds(Seconds)
        Dim Buffer(65535) As Byte
        Do
            Dim Found As String = Received.FirstOrDefault(Function(m) m.StartsWith(Head) AndAlso m.Contains(Part))
            If Found IsNot Nothing Then Return Found
            If Now > Until Then Throw New TimeoutException("No message " & Head & " " & Part & " in: " & String.Join(" / ", Received))
            Try
                Dim Count As Integer = Client.GetStream().Read(Buffer, 0, Buffer.Length)
                Pending &= Text.Encoding.UTF8.GetString(Buffer, 0, Count)
                Dim Parts As String() = Split(Pending, "<EOF Msg>")
                Received.AddRange(Parts.Take(Parts.Length - 1))
                Pending = Parts.Last
            Catch ex As IOException
            End Try
        Loop
    End Function

    ''' <summary>
    ''' The platform says Exit, and the program closes its side.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Send("Atom|Exit")
        ProgramFixture.WaitUntil(Function() Not DataCommunWith_C.MyDataSocket.IsConnected, "the program to disconnect")
        Client.Close()
    End Sub
End Class

Friend Module Program
    ''' <summary>
    ''' The program's default form instances, on the thread that asks for them.
    ''' </summary>
    Public Function Forms() As Global.TDWebBroker.My.MyProject.MyForms
        Return Global.TDWebBroker.My.MyProject.Forms
    End Function
End Module
