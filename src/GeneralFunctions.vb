' Collects string, price, timing and ID helpers used across the program. Option Compare Text makes
' InStr and string comparisons in this file ignore case, so Get_Value finds its markers in any
' letter case. Get_Value cuts the consumed text from the caller's string, and
' GetMyIpAddress_Public relies on it to lift the address out of a reply page. Delay and Sleep_1
' wait while still letting window messages run.
Option Compare Text

Module GeneralFunctions

    Public MyRnd As New System.Random()
    Public Declare Sub Sleep Lib "kernel32" (ByVal dwMilliseconds As Integer)

    Public MyRndSleep As New System.Random() '------Random TImer Interval------
    Public MyRndWebRefresh As New System.Random() '------Random TImer Interval------

    Function GetMyIpAddress_Public() As String
        Dim NetClient As New System.Net.WebClient()
        Dim ExternalIp As String = ""

        ExternalIp = NetClient.DownloadString("http://checkip.dyndns.org/") 'Current IP Address: 0.0.0.0</body>

        ' The "head>" flag skips the page head, the text between the body tags is taken, and
        ' dropping the label leaves only the address.
        ExternalIp = Get_Value(ExternalIp, "head>", "<body>", "</body>").Replace("Current IP Address:", "").Trim
        Return ExternalIp

    End Function

    ''' <summary>
    ''' Finds flagStr, then StrStart after it, and returns the trimmed text up to the next StrEnd.
    ''' MsgStr is ByRef: on success it keeps only the text after StrEnd, so repeated calls walk
    ''' through one message; if a marker is missing the result is "" and MsgStr may already be cut.
    ''' </summary>
    Public Function Get_Value(ByRef MsgStr As String, ByVal flagStr As String, ByVal StrStart As String, ByVal StrEnd As String) As String
        Dim ResultStr As String
        Dim index As Integer = InStr(MsgStr, flagStr)
        ResultStr = ""

        If index <= 0 Then Return ResultStr

        ' Mid is 1-based, so this keeps the flag's last character: for "abcHEAD x" with flag
        ' "HEAD", index 4 gives Mid from 7, leaving "D x".
        MsgStr = Mid$(MsgStr, index + flagStr.Length - 1)
        index = InStr(MsgStr, StrStart)

        If index <= 0 Then Return ResultStr

        MsgStr = Mid(MsgStr, index + StrStart.Length)
        index = InStr(MsgStr, StrEnd)

        If index <= 0 Then Return ResultStr

        ResultStr = Mid$(MsgStr, 1, index - 1).Trim()
        MsgStr = Mid$(MsgStr, index + StrEnd.Length)

        Return ResultStr

    End Function

    ''' <summary>
    ''' Decimals depend on size: two from 0.5 up, three from 0.001, four below, and one fewer when
    ''' the rounded value is short. E.g. 0.01 gives "0.01" (length 4), so "0.00" is used; 0.0123
    ''' rounds to 0.012 and stays "0.000".
    ''' </summary>
    Public Function PriceFormat(ByVal PriceStr As String) As String 'XXXX, X.XX, 0.00XX, 0.0XXX---------
        Dim Price_Formatted As String = ""
        Dim Price_F_Val As Double = Val(PriceStr)
        Dim Rounded_Val As Double = Math.Abs(Price_F_Val)
        Dim Price_Formatted_Ref As String = ""
        Dim NegativeSign As String = ""

        If Rounded_Val >= 0.5 Then 'XX.XX---------
            Rounded_Val = Math.Round(Rounded_Val, 2)
            Price_Formatted_Ref = "0.00"

        ElseIf Rounded_Val >= 0.001 Then '0.XXX---------
            Rounded_Val = Math.Round(Rounded_Val, 3)
            Price_Formatted_Ref = "0.000"
            If Rounded_Val.ToString.Length <= 4 Then
                Price_Formatted_Ref = "0.00"
            End If

        Else '0.0XXXX--------- 
            Rounded_Val = Math.Round(Rounded_Val, 4)
            Price_Formatted_Ref = "0.0000"
            If Rounded_Val.ToString.Length <= 5 Then
                Price_Formatted_Ref = "0.000"
            End If

        End If

        ' The sign is added after formatting the absolute value; an input of exactly zero, or text
        ' Val reads as 0, returns "0.00".
        If Price_F_Val > 0 Then
            NegativeSign = ""
        ElseIf Price_F_Val = 0 Then
            Return "0.00"
        Else
            NegativeSign = "-"
        End If

        Price_Formatted = Format(Rounded_Val, Price_Formatted_Ref)

        Return NegativeSign & Price_Formatted

    End Function

    Public Function CleanStr(ByVal InputStr As String) As String
        ' Keeps letters, digits, hyphen, slash, dot, space and colon, drops all else, then trims.
        Return System.Text.RegularExpressions.Regex.Replace(InputStr, "[^A-Za-z0-9-/. :]", "").Trim
    End Function

    ''' <summary>
    ''' How many Delay calls are waiting now; a click made during another's wait runs inside it.
    ''' </summary>
    Public DelayDepth As Integer

    '------Use this for BK trading----------
    Public Sub Delay(ByVal Interval As Long)
        Dim TimeCount As Long = System.Environment.TickCount
        DelayDepth += 1
        While System.Environment.TickCount - TimeCount < Interval
            ' Sleep(1) yields the thread each pass, and DoEvents lets queued form events run
            ' during the wait.
            Sleep(1)
            System.Windows.Forms.Application.DoEvents()
        End While
        DelayDepth -= 1
    End Sub


    Public Sub Sleep_1(ByVal Interval As Long) 'Interval in milliseconds' 
        Dim timeNow As DateTime = DateTime.Now
        ' One millisecond is 10,000 ticks, so 50 ms becomes 500,000 ticks; this loop spins with
        ' DoEvents and no sleep.
        Dim interval_1 As Long = Interval * TimeSpan.TicksPerMillisecond
        While DateTime.Now.Ticks - timeNow.Ticks < interval_1
            System.Windows.Forms.Application.DoEvents()
        End While
    End Sub


    Function GetCorrelationID_Random()

        'e.g.--- "5208fc29-abd7-aa73-8cdd-cf28a1595f59" ------

        Dim str(7) As String

        For Loop1 As Integer = 0 To 7
            ' Next(4096, 65535) yields 4096 to 65534, hex 1000 to FFFE, so each group is always
            ' four digits and the result is always 8-4-4-4-12 characters.
            str(Loop1) = Hex(MyRnd.Next(4096, 65535))
        Next

        Return (str(0) & str(1) & "-" & str(2) & "-" & str(3) & "-" & str(4) & "-" & str(5) & str(6) & str(7)).ToLower()

    End Function


End Module
