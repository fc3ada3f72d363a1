' Builds and sends HTTPS requests to the broker's web service and keeps small helpers for those
' exchanges. GetWebStrTD adds the scheme when it is missing and sets a fixed set of browser-like
' headers, including the cookie string and XSRF token held on the shared BK object. It uses GET or
' POST depending on whether a body is given, then hands the request to
' WebFunctions.GetHttpResponse_Broker for the response text. The module-level request fields are
' shared by every call.
Imports System.IO
Imports System.Net
Imports System.Windows.Forms
Imports System.Windows.Forms.VisualStyles.VisualStyleElement

Public Module TDInfoHttp


    Public Class RequestHeader
        Public Property Accept As String
        Public Property AcceptEncoding As String
        Public Property AcceptLanguage As String
        Public Property CacheControl As String
        Public Property Connection As String
        Public Property ContentType As String
        Public Property Host As String
        Public Property Origin As String
        Public Property HttpReferer As String
        Public Property XRequestedWith As String
        Public Property RspEncType As String

    End Class
    Public MyRequestHeader As RequestHeader

    Public TDAccountSummaryStrHttp As String
    Public TDAccountHoldingStrHttp As String
    Public TDAccountOrderStatusStrHttp As String

    Public d_uuid_Str As String = ""
    Public puuid_Str As String = ""
    Public uuidLocation_Str As String = ""


    ''' <summary>
    ''' Has the shape of a certificate validation callback: it accepts a certificate only when
    ''' validation reported no policy errors, so a name mismatch or a broken chain returns False.
    ''' </summary>
    Public Function RemoteCertificate(ByVal sender As Object, ByVal certificate As System.Security.Cryptography.X509Certificates.X509Certificate, ByVal chain As System.Security.Cryptography.X509Certificates.X509Chain, ByVal sslPolicyErrors As System.Net.Security.SslPolicyErrors) As Boolean
        Return sslPolicyErrors = System.Net.Security.SslPolicyErrors.None
    End Function

    ''' <summary>
    ''' Returns the text between the first divBegin and the first divEnd after it, or "" when either
    ''' marker is missing. Example: code "a[xy]b" with "[" and "]" finds "[" at 2, so beginPos is 3.
    ''' "]" is found at 5, and Mid(code, 3, 2) gives "xy".
    ''' </summary>
    Public Function GetByDiv2(ByVal code As String, ByVal divBegin As String, ByVal divEnd As String)
        Dim tempStr As String

        Dim beginPos As Integer
        Dim lengthOfDiv As Integer
        Dim beginDiv As Integer
        Dim endDiv As Integer

        lengthOfDiv = Len(divBegin)

        If InStr(1, code, divBegin) = 0 Then
            Return ""
        End If

        beginDiv = InStr(1, code, divBegin)
        beginPos = beginDiv + lengthOfDiv

        ' The search for divEnd starts at beginPos, so an end marker right after divBegin gives "".
        endDiv = InStr(beginPos, code, divEnd)

        If endDiv = 0 Then
            Return ""
        End If

        tempStr = Mid(code, beginPos, endDiv - beginPos)

        Return tempStr


    End Function
    Public Url As String
    Public RspStream As Stream
    Public PostMsg As String
    Public GetMsg As String
    ''' <summary>
    ''' The POST body bytes and request stream are module-level, so each POST through GetWebStrTD
    ''' overwrites them.
    ''' </summary>
    Public SendStream As Stream
    Public bt() As Byte


    Public Function GetWebStrTD(ByVal url As String, ByRef cookies As CookieContainer, ByVal hasCookie As Boolean, ByVal Header As String, ByVal PostMsg As String, Optional ByRef encType As String = "UTF-8", Optional ByRef refer As String = "") As String
        If Not url.StartsWith("https://") Then
            url = "https://" & url
        End If
        Dim CurrentReq As HttpWebRequest = WebRequest.Create(url)

        ' Cookies can travel two ways: through the container when hasCookie is set and one is
        ' given, and, in every case, as the raw Cookie header built from BK.CookieStr.
        If hasCookie And (Not cookies Is Nothing) Then
            CurrentReq.CookieContainer = cookies '建立cookieContainer容器，接收cookie
        End If

        CurrentReq.ContentType = "application/x-www-form-urlencoded"
        With CurrentReq
            .Host = "webbroker.td.com"
            .KeepAlive = True
            .Referer = "https://webbroker.td.com/waw/brk/wb/wbr/static/main/index.html"
            ' The cookie string and XSRF token are read from BK at call time, so they must already
            ' be set on it for the request to carry a session.
            .Headers.Add("Cookie", BK.CookieStr)
            .Headers.Add("x-correlation-id", "8e3ac292-496d-1e70-e962-3f03ae5c0131")
            .Headers.Add("x-broker-rest-version", "v1.0")
            .Headers.Add("X-XSRF-TOKEN", BK.XSRF_TOKEN)
            .Headers.Add("x-consumer-name", "com-td-brk-wb-webbroker")
            .Headers.Add("Accept-Encoding", "gzip, deflate")
            .Headers.Add("Accept-Language", "en-CA,en;q=0.8,zh-Hans-CN;q=0.5,zh-Hans;q=0.3")
            .Headers.Add("UA-CPU", "AMD64")
            .Accept = "application/json, text/plain, */*"
            .UserAgent = "Mozilla/5.0 (Windows NT 6.2; Win64; x64) AppleWebKit/537.36 (KHTML, like Gecko) Chrome/52.0.2743.116 Safari/537.36 Edge/15.9200"

            ' An empty body selects GET. Otherwise the body is encoded as ASCII, and ContentLength
            ' is set before GetRequestStream because HttpWebRequest refuses a length change once
            ' the request stream is open.
            If PostMsg = "" Then
                CurrentReq.Method = "GET"
            Else
                CurrentReq.Method = "POST"
                bt = Text.Encoding.ASCII.GetBytes(PostMsg)
                .ContentLength = bt.Length
                SendStream = CurrentReq.GetRequestStream
                SendStream.Write(bt, 0, bt.Length)
                SendStream.Close()
            End If

        End With


        Dim NotLogInMsg As String = "asdfd"
        ' The finished request is passed with the marker string and BK to the shared broker
        ' response reader, whose result is returned as is.
        Return WebFunctions.GetHttpResponse_Broker(CurrentReq, NotLogInMsg, BK)
    End Function


End Module
