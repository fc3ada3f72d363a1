Imports System.Net.Sockets
Imports System.Net
Imports System.Threading

Module DataCommunWith_C

    ''' <summary>
    ''' WithEvents lets GotMsgFromTradingPlatform attach to GotMsg through its Handles clause, and
    ''' when InitializeSocket_C assigns a new DataSocket, the handler moves to the new instance.
    ''' </summary>
    Public WithEvents MyDataSocket As DataSocket

    ''' <summary>
    ''' Must be assigned before any routine here runs, because they read its text boxes and check
    ''' box and post work to its UI thread with BeginInvoke.
    ''' </summary>
    Public MainForm As FrmTDWeb

    Public MyHostName As String = ""
    Public MyIP_Public As String = ""
    Public MyIP_Private As String = ""

    ''' <summary>
    ''' Resolves the local host name and an IPv4 address, then builds a DataSocket aimed at the
    ''' server IP and port typed on the form; it does not connect, so ConnectToServer has to be
    ''' called afterwards.
    ''' </summary>
    Public Sub InitializeSocket_C()
        MyHostName = Dns.GetHostName()
        Dim IpEntry As IPHostEntry = Dns.GetHostEntry(MyHostName)
        Dim MyIPs As IPAddress() = IpEntry.AddressList
        For Each Ip As IPAddress In MyIPs
            ' Only addresses whose text contains a dot (IPv4 form) match, and each match
            ' overwrites the previous one, so the last IPv4 entry in AddressList is kept.
            If InStr(Ip.ToString, ".") > 0 Then MyIP_Private = Ip.ToString
        Next

        MyDataSocket = New DataSocket
        With MyDataSocket
            .IpServer = MainForm.TxtIP.Text.Trim
            ' PortServer is a Long, so the trimmed text is converted implicitly; non-numeric text
            ' makes this assignment throw.
            .PortServer = MainForm.TxtPort.Text.Trim
            .LocalId = MyHostName & ":" & MyIP_Public & ":" & MyIP_Private
        End With

    End Sub

    ''' <summary>
    ''' Returns quietly when there is no socket or it is not connected, so callers get no error and
    ''' the dropped message is not echoed to the log list.
    ''' </summary>
    Public Sub SendMsgToTradingPlatform(ByVal msg As String)

        If MyDataSocket Is Nothing Then Exit Sub
        If MyDataSocket.IsConnected = False Then Exit Sub
        If MainForm.ChkShowMsg.Checked = True Then MainForm.ListBoxCommute.Items.Add("本地信息: " & msg)
        MyDataSocket.SendMsg(msg)
    End Sub

    ''' <summary>
    ''' Raised on the receive thread, so each handler is posted with BeginInvoke. Messages
    ''' containing "|" are routed on their second part: "Exit" and "Connected" pass only that
    ''' keyword, while chat and everything else pass the whole text. For example, "X|Exit" calls
    ''' ProcessRTConnectionMsg with "Exit", and text without "|" goes straight to data handling.
    ''' </summary>
    Public Sub GotMsgFromTradingPlatform(ByVal msg As String) Handles MyDataSocket.GotMsg

        Dim MsgType As String = ""
        If InStr(msg, "|") > 0 Then
            Dim tmp() As String = Split(msg, "|")
            MsgType = tmp(0)
            Select Case tmp(1)
                Case "Exit"
                    MainForm.BeginInvoke(New EventHandler(AddressOf ProcessRTConnectionMsg), tmp(1), EventArgs.Empty)
                Case "Connected"
                    MainForm.BeginInvoke(New EventHandler(AddressOf ProcessRTConnectionMsg), tmp(1), EventArgs.Empty)
                Case "Chat"
                    MainForm.BeginInvoke(New EventHandler(AddressOf ProcessChatMsg), msg, EventArgs.Empty)
                Case Else
                    MainForm.BeginInvoke(New EventHandler(AddressOf ProcessRTDataMsg), msg, EventArgs.Empty)
            End Select
        Else
            MainForm.BeginInvoke(New EventHandler(AddressOf ProcessRTDataMsg), msg, EventArgs.Empty)
        End If

    End Sub

    ''' <summary>
    ''' Drops everything up to the first "|", splits the rest on commas and dispatches on the first
    ''' field. For example, "A|GetAccountOrders,TD_123" becomes {"GetAccountOrders","TD_123"} and
    ''' calls GetAccountOrderStatus("TD_123"). Commands with too few fields are ignored silently.
    ''' </summary>
    Public Sub ProcessRTDataMsg(sender As Object, e As EventArgs)

        Dim MsgIn As String = sender.ToString.Trim
        If MainForm.ChkShowMsg.Checked = True Then MainForm.ListBoxCommute.Items.Add("远程信息: " & MsgIn)

        Dim tmp() As String
        Dim tmpInx As Integer
        tmpInx = InStr(MsgIn, "|")
        If tmpInx > 0 Then MsgIn = Mid(MsgIn, tmpInx + 1)
        tmp = Split(MsgIn, ",")

        Select Case tmp(0)
            Case "NewOrder"

                ' NewOrder needs the command plus 11 values in fixed positions; any extra fields
                ' are ignored.
                If tmp.Length < 12 Then Exit Select
                Dim MyOrderNew As New OrderClass
                With MyOrderNew
                    .AccountName = tmp(1)
                    ' The account number is the account name with "TD_" removed, so "TD_12345"
                    ' gives "12345".
                    .AccountNum = Replace(.AccountName, "TD_", "")
                    .Symbol = tmp(2)
                    .ExChange = tmp(3)
                    .SubExChange = tmp(4)
                    .OrderAction = tmp(5)
                    .QtyOrder = tmp(6)
                    .OrderType = tmp(7)
                    .OrderPrice = tmp(8)
                    .Duration = tmp(9)
                    ' A new order has nothing filled yet, so the remaining quantity starts equal
                    ' to the ordered quantity.
                    .QtyRemain = .QtyOrder
                    .OrderSubmitTime = tmp(10)
                    .OrderIdAtom = tmp(11)
                End With
                TD_OrderProcess.PlaceNewOrderTD(MyOrderNew)
            Case "ModifyOrder"
                ' Modify carries status, remaining quantity and the broker order id in positions
                ' 10 to 12, and its submit time is stamped locally rather than taken from the
                ' message.
                If tmp.Length < 13 Then Exit Select
                Dim MyOrderModi As New OrderClass
                With MyOrderModi
                    .AccountName = tmp(1)
                    .AccountNum = Replace(.AccountName, "TD_", "")
                    .Symbol = tmp(2)
                    .ExChange = tmp(3)
                    .SubExChange = tmp(4)
                    .OrderAction = tmp(5)
                    .QtyOrder = tmp(6)
                    .OrderType = tmp(7)
                    .OrderPrice = tmp(8)
                    .Duration = tmp(9)
                    .OrderStatus = tmp(10)
                    .QtyRemain = tmp(11)
                    .OrderIdBroker = tmp(12)
                    ' Seventeen digits, from the year down to milliseconds, in local time.
                    .OrderSubmitTime = Now.ToString("yyyyMMddHHmmssfff")
                End With
                TD_OrderProcess.PlaceModifyOrderTD(MyOrderModi)
            Case "CancelOrder"
                ' Cancel uses its own layout: SubExChange is at index 3, and exchange, price and
                ' quantities are not sent.
                If tmp.Length < 7 Then Exit Select
                Dim MyOrderCancel As New OrderClass
                With MyOrderCancel
                    .AccountName = tmp(1)
                    .AccountNum = Replace(.AccountName, "TD_", "")
                    .Symbol = tmp(2)
                    .SubExChange = tmp(3)
                    .OrderStatus = tmp(4)
                    .OrderIdBroker = tmp(5)
                    .OrderAction = tmp(6)
                    .OrderSubmitTime = Now.ToString("yyyyMMddHHmmssfff")
                End With
                TD_OrderProcess.PlaceCancelOrderTD(MyOrderCancel)
            Case "GetAccountSummary"
                GetAccountSummary()
            Case "GetAccountOrders"
                If tmp.Length < 2 Then Exit Select
                GetAccountOrderStatus(tmp(1))
            Case "GetAccountPosition"
                If tmp.Length < 2 Then Exit Select
                GetAccountHolding(tmp(1))
            ' Runs the summary, orders and holdings requests in that order for the named account.
            Case "RefreshAccount"
                If tmp.Length < 2 Then Exit Select
                GetAccountSummary()
                GetAccountOrderStatus(tmp(1))
                GetAccountHolding(tmp(1))
            ' ServerTime and unknown commands are accepted and do nothing.
            Case "ServerTime"
                '''''''''''' nothing 
            Case Else

        End Select

    End Sub

    ''' <summary>
    ''' Runs on the UI thread. On "Connected" it pushes the account summary, then holdings and order
    ''' status for each account in AccountList, so the platform gets full state after every connect.
    ''' On "Exit" it closes the local socket.
    ''' </summary>
    Public Sub ProcessRTConnectionMsg(sender As Object, e As EventArgs)
        '''''' only this module will process connection msg
        Dim MsgIn As String = sender.ToString
        If MainForm.ChkShowMsg.Checked = True Then MainForm.ListBoxCommute.Items.Add("远程信息: " & MsgIn)
        Select Case MsgIn
            Case "Connected"
                MainForm.ListBoxCommute.Items.Add("连接服务端成功!")
                MainForm.lblLoadProcess.ForeColor = Color.Green
                MainForm.lblLoadProcess.Text = "Connected"
                TD_AccountSummary.SendAccountSummaryToTradingPlatForm()
                For Each myAccount As AccountClass In AccountList
                    SendAccountHoldingToTradingPlatform(myAccount)
                    SendAccontOrderStatusMsgToTradingPlatform(myAccount)
                Next
            Case "Exit"
                MainForm.ListBoxCommute.Items.Add("服务端退出!")
                MainForm.lblLoadProcess.ForeColor = Color.Red
                MainForm.lblLoadProcess.Text = "DisConnected!"
                ' CloseSockets sends "Exit" back only while the socket still reports connected.
                MyDataSocket.CloseSockets()
                Exit Sub
        End Select
    End Sub

    ''' <summary>
    ''' Chat text is only echoed to the log list when the show-messages box is checked, and nothing
    ''' else is done with it.
    ''' </summary>
    Public Sub ProcessChatMsg(sender As Object, e As EventArgs)
        Dim MsgIn As String = sender.ToString
        If MainForm.ChkShowMsg.Checked = True Then MainForm.ListBoxCommute.Items.Add("远程信息: " & MsgIn)
    End Sub

    ''' <summary>
    ''' Builds "AccountHolding", the account name, then the holdings joined by MsgItemSeparator,
    ''' with 11 fields per holding joined by MsgFieldSeparator. With no holdings, only the first two
    ''' parts are sent and no trailing separator is added.
    ''' </summary>
    Public Sub SendAccountHoldingToTradingPlatform(ByRef myAccount As AccountClass)
        ''''Constructing the Msg :
        ''''    1. msg type : AccountHolding
        ''''    2. Account 
        ''''    3. Holding Item
        ''''    4. Holding Item
        Dim tmpMsg As String = "AccountHolding" & MsgPartSeparator & myAccount.AccountName
        If myAccount.AccountHoldingList.Count > 0 Then
            tmpMsg &= MsgPartSeparator
            Dim cnt As Integer = 0
            For Each myHUnit As HoldingClass In myAccount.AccountHoldingList
                Dim tmpX As String
                ' The counter puts the item separator between holdings, not before the first one.
                If cnt = 0 Then
                    tmpX = ""
                Else
                    tmpX = MsgItemSeparator
                End If
                cnt += 1
                With myHUnit
                    tmpMsg &= tmpX & .AccountName & MsgFieldSeparator & .Symbol & MsgFieldSeparator & .Description &
                        MsgFieldSeparator & .ExChange & MsgFieldSeparator & .TotalQty & MsgFieldSeparator & .SettledQty &
                        MsgFieldSeparator & .MKTPrice & MsgFieldSeparator & .AvgCost & MsgFieldSeparator & .MKTValue &
                        MsgFieldSeparator & .BookValue & MsgFieldSeparator & .PLUnrealized
                End With
            Next
        End If
        SendMsgToTradingPlatform(tmpMsg)
    End Sub

    ''' <summary>
    ''' Same framing as the holdings message, with 15 fields per order, ending with the average
    ''' filled price.
    ''' </summary>
    Public Sub SendAccontOrderStatusMsgToTradingPlatform(ByRef myAccount As AccountClass)
        ''''Constructing the Msg :
        ''''    1. msg type : AccountOrder
        ''''    2. Account 
        ''''    3. Order
        ''''    4. Order
        Dim tmpMsg As String = "AccountOrderStatus" & MsgPartSeparator & myAccount.AccountName
        If myAccount.AccountOrderList.Count > 0 Then
            tmpMsg &= MsgPartSeparator
            Dim cnt As Integer = 0
            For Each myOrder As OrderClass In myAccount.AccountOrderList
                Dim tmpX As String
                If cnt = 0 Then
                    tmpX = ""
                Else
                    tmpX = MsgItemSeparator
                End If
                cnt += 1
                With myOrder
                    ' This writes "" back into the order object held in the account's list, not
                    ' into a copy.
                    If .QtyFilled Is Nothing Then .QtyFilled = ""
                    tmpMsg &= tmpX & .AccountName & MsgFieldSeparator & .Symbol & MsgFieldSeparator & .ExChange &
                        MsgFieldSeparator & .OrderAction & MsgFieldSeparator & .OrderType & MsgFieldSeparator & .Duration & MsgFieldSeparator & .OrderPrice &
                        MsgFieldSeparator & .QtyOrder & MsgFieldSeparator & .QtyFilled & MsgFieldSeparator & .OrderExpireDate & MsgFieldSeparator & .LastUpdate &
                        MsgFieldSeparator & .OrderStatus & MsgFieldSeparator & .OrderIdBroker & MsgFieldSeparator & .OrderSubmitTime & MsgFieldSeparator & .AvgFilledPrice
                End With
            Next
        End If
        SendMsgToTradingPlatform(tmpMsg)
    End Sub

    ''' <summary>
    ''' TCP client where each outgoing message gets EndOfMsg_Send appended. A background thread
    ''' reads raw chunks, reassembles them in TickStr, and raises GotMsg once per complete message.
    ''' </summary>
    Public Class DataSocket

        Private myThread_RT As Thread
        Private IsRun As Boolean = False

        Private ServerThread As Thread
        Private ServerSocket As Socket
        Private Property TickStr As String
        Private cliSocket As Socket
        Public Event GotMsg(ByVal Msg As String)
        Public Property IpServer As String
        Public Property PortServer As Long
        Public Property LocalId As String
        Public Property IpLocalLan As String
        Public Property IPLocalInternet As String
        Public Property EndOfMsg_Send As String = "<EOF Msg>"
        Public Property EndOfMsg_Rcv As String = "<EOF Msg>"

        ''' <summary>
        ''' Socket.Connected reflects the last send or receive, so it can stay True after the peer
        ''' vanishes until an operation fails.
        ''' </summary>
        ReadOnly Property IsConnected As Boolean
            Get
                If cliSocket IsNot Nothing Then
                    Return cliSocket.Connected
                Else
                    Return False
                End If
            End Get
        End Property

        ''' <summary>
        ''' IPAddress.Parse runs outside the Try, so a malformed server address throws to the caller
        ''' instead of being reported. The receive thread starts before the "Connected|" hello, so
        ''' replies to the hello are read.
        ''' </summary>
        Public Sub ConnectToServer()
            cliSocket = Nothing
            Dim tmpEndPoint As IPEndPoint
            tmpEndPoint = New IPEndPoint(IPAddress.Parse(IpServer), PortServer)
            cliSocket = New Socket(AddressFamily.InterNetwork, SocketType.Stream, ProtocolType.Tcp)
            Try
                cliSocket.Connect(tmpEndPoint)
                myThread_RT = New Thread(AddressOf ReciveRTMsg)
                myThread_RT.Start()
                SendMsg("Connected|" & LocalId)
                Thread.Sleep(300)
            Catch ex As Exception
                CloseSockets()
                ErroMsgProcess.ErrorMsg_Process("Cannot connect to server. Please try later.")
                FrmTDWeb.BtnConnect.Enabled = True
            End Try
        End Sub

        ''' <summary>
        ''' Does nothing unless connected, so repeated calls are harmless. It sends "Exit" and waits
        ''' 100 ms before shutting down, and stops the receive thread last.
        ''' </summary>
        Public Sub CloseSockets()
            If IsConnected Then
                SendMsg("Exit")
                Thread.Sleep(100)
                cliSocket.Shutdown(SocketShutdown.Both)
                cliSocket.Close()
                cliSocket = Nothing
                myThread_RT.Abort()
            End If
        End Sub

        Public Sub SendMsg(ByVal msg As String)
            Try
                If IsConnected Then
                    ' Each frame is the UTF-8 bytes of the text plus the terminator, and send
                    ' errors are swallowed.
                    Dim buffer() As Byte = System.Text.Encoding.UTF8.GetBytes(msg & EndOfMsg_Send)
                    cliSocket.Send(buffer)
                End If
            Catch ex As Exception

            End Try
        End Sub

        ''' <summary>
        ''' Reads up to 1024 bytes per call and decodes each chunk on its own. The loop ends when
        ''' the socket stops reporting connected or the peer closes, and other errors are reported
        ''' while the loop keeps running.
        ''' </summary>
        Public Sub ReciveRTMsg()
            Dim bytes(1023) As Byte
            Dim tmpStr As String = String.Empty
            While IsConnected = True
                If cliSocket IsNot Nothing Then
                    Try
                        Dim count As Integer = cliSocket.Receive(bytes)
                        ' 0 bytes: the platform has closed the connection, so nothing more will come.
                        If count = 0 Then Exit While
                        tmpStr = System.Text.Encoding.UTF8.GetString(bytes, 0, count)
                        ProcessRTMsg(tmpStr)
                    Catch ex As Exception
                        ErroMsgProcess.ErrorMsg_Process(ex.Message)
                    End Try
                End If
            End While
        End Sub

        ''' <summary>
        ''' Buffers text until at least one terminator has arrived. Splitting then yields complete
        ''' frames plus a trailing remainder kept for the next chunk; for example, "a&lt;EOF
        ''' Msg&gt;b&lt;EOF Msg&gt;c" raises "a" and "b" and keeps "c". Text ending with the
        ''' terminator leaves an empty remainder, which clears the buffer.
        ''' </summary>
        Public Sub ProcessRTMsg(ByVal inData As String)

            TickStr &= inData
            If InStrRev(TickStr, EndOfMsg_Rcv) <= 0 Then Exit Sub

            Dim Msg() As String = Split(TickStr, EndOfMsg_Rcv)
            TickStr = Msg(Msg.Length - 1)

            For i As Integer = 0 To Msg.Length - 2
                Msg(i) = Msg(i).Trim
                ' The event is raised on the receive thread, in arrival order.
                RaiseEvent GotMsg(Msg(i))
            Next

        End Sub

    End Class

End Module
