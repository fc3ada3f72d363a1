' Handles the HTTP side of a broker session: reading and decompressing responses, merging
' Set-Cookie headers and browser cookies into one shared CookieCollection, and making a random
' verifier with its SHA-256 challenge. A request runs through GetHttpResponse_Broker. It decodes
' the body with DecompressRspStream and hands the Set-Cookie header to GetCookiesFromHeaders. That
' sub splits the header into single cookies for GetCookieFromHeader, which merges each into the
' broker object and copies special cookies into its token fields. GetCookies_WebView2_Broker does
' the same merge from the embedded browser's cookie store. Both paths end by rebuilding the
' broker's Cookie string with GetCookieStrFromCookieCollection.
Imports System.Net.Http
Imports System.Net
Imports System.Security.Cryptography
Imports System.IO
Imports System.IO.Compression
Imports System.Linq
Imports System.Text.RegularExpressions
Imports System.Text


Module WebFunctions

    ''' <summary>
    ''' Shared request objects for the HttpClient path; HttpClient_TD stays Nothing until
    ''' Ini_HttpHandler has run.
    ''' </summary>
    Public HttpReqMessage_TD As New System.Net.Http.HttpRequestMessage
    Public HttpRspMessage_TD As New System.Net.Http.HttpResponseMessage
    Public HttpClient_TD As System.Net.Http.HttpClient

    Sub Ini_HttpHandler()
        ' Must run before HttpClient_TD is used. The client owns this handler, which decodes gzip
        ' and deflate bodies itself, so responses read through the client arrive already
        ' decompressed.
        Dim HttpHandler As New Http2CustomHandler()
        HttpHandler.AutomaticDecompression = DecompressionMethods.GZip Or DecompressionMethods.Deflate
        HttpClient_TD = New System.Net.Http.HttpClient(HttpHandler)
        HttpReqMessage_TD.Version = New Version(2, 0)
    End Sub

    ''' <summary>
    ''' Every request sent through this handler is forced to HTTP/2 just before it goes out,
    ''' whatever version the caller set on it.
    ''' </summary>
    Public Class Http2CustomHandler
        Inherits Net.Http.WinHttpHandler

        Protected Overrides Function SendAsync(request As HttpRequestMessage, cancellationToken As Threading.CancellationToken) _
        As Threading.Tasks.Task(Of HttpResponseMessage)
            request.Version = New Version("2.0")
            Return MyBase.SendAsync(request, cancellationToken)
        End Function

    End Class

    ''' <summary>
    ''' Wraps the stream in a decompressor picked from the Content-Encoding value, then reads it all
    ''' as UTF-8. Matching is by substring after lowercasing, so "x-gzip" also takes the gzip path,
    ''' and other values read the stream as it is. RspStream is ByRef, so the caller's variable ends
    ''' up holding the wrapper, and closing it closes the inner stream too.
    ''' </summary>
    Function DecompressRspStream(ByRef RspStream As IO.Stream, ByVal EncodingType As String) As String
        Dim RspStr As String
        Dim SRReadForm As System.IO.StreamReader

        EncodingType = EncodingType.ToLower
        If EncodingType.Contains("gzip") Then
            RspStream = New System.IO.Compression.GZipStream(RspStream, IO.Compression.CompressionMode.Decompress)
        ElseIf EncodingType.Contains("deflate") Then
            RspStream = New System.IO.Compression.DeflateStream(RspStream, IO.Compression.CompressionMode.Decompress)
        ElseIf EncodingType.Contains("br") Then
        End If
        SRReadForm = New System.IO.StreamReader(RspStream, Encoding.GetEncoding("UTF-8"))
        RspStr = SRReadForm.ReadToEnd()
        Return RspStr
    End Function

    ''' <summary>
    ''' For example, cookies a=1 and b=2 give "a=1; b=2". No return type is declared, so the string
    ''' comes back as Object.
    ''' </summary>
    Function GetCookieStrFromCookieCollection(ByRef MyCookieCollection As System.Net.CookieCollection)
        Dim BK_Cookie As System.Net.Cookie
        Dim BK_CookieStr As String = ""
        Dim i As Integer
        ' An empty collection gives an empty string. Pairs are joined by "; ", as a Cookie header
        ' takes no line break.
        For i = 0 To MyCookieCollection.Count - 1
            BK_Cookie = MyCookieCollection.Item(i)
            If i = 0 Then
                BK_CookieStr = BK_Cookie.Name & "=" & BK_Cookie.Value.ToString
            Else
                BK_CookieStr = BK_CookieStr & "; " & BK_Cookie.Name & "=" & BK_Cookie.Value.ToString
            End If
        Next
        Return BK_CookieStr
    End Function
    ''' <summary>
    ''' Each character takes four fresh random bytes read as an unsigned 32-bit number, taken modulo
    ''' the 35 allowed characters; for example 100 gives index 30, the digit 5. A CodeSize of 0
    ''' gives an empty string.
    ''' </summary>
    Function GenerateVerifyCode(ByVal CodeSize As Integer) As String
        Using rnd As RandomNumberGenerator = RandomNumberGenerator.Create()
            Dim code As Char() = New Char(CodeSize - 1) {}
            ' The digit 0 is left out
            Dim characters As String = "abcdefghijklmnopqrstuvwxyz123456789"
            Dim buffer As Byte() = New Byte(3) {}
            For i As Integer = 0 To code.Length - 1
                rnd.GetBytes(buffer)
                code(i) = characters(CInt(BitConverter.ToUInt32(buffer, 0) Mod CUInt(characters.Length)))
            Next
            Return New String(code)
        End Using
    End Function

    ''' <summary>
    ''' Hashes the UTF-8 bytes of the verifier with SHA-256 and returns base64url text: "+" becomes
    ''' "-", "/" becomes "_", and trailing "=" are dropped. The 32-byte hash is 44 base64 characters
    ''' ending in one "=", so the result is always 43 characters.
    ''' </summary>
    Function GenerateCodeChallenge(ByVal codeVerifier As String) As String
        Using hasher As SHA256 = SHA256.Create()
            Dim challengeBytes As Byte() = hasher.ComputeHash(Encoding.UTF8.GetBytes(codeVerifier))
            Dim codeChallenge As String = Convert.ToBase64String(challengeBytes)
            codeChallenge = Regex.Replace(codeChallenge, "\+", "-")
            codeChallenge = Regex.Replace(codeChallenge, "\/", "_")
            codeChallenge = Regex.Replace(codeChallenge, "=+$", "")
            Return codeChallenge
        End Using
    End Function

    ''' <summary>
    ''' Sends the prepared request, returns the decoded body and updates BK's cookies from the
    ''' response. On any failure it returns an empty string. While Logout_Msg_Sent is set, no
    ''' further error box or BrokerLogOut notice goes out.
    ''' </summary>
    Function GetHttpResponse_Broker(ByRef hRqst As HttpWebRequest, ByRef NotLogInMsg As String, ByRef BK As Class_Broker) As String
        Dim RspStr As String = ""
        Dim RspStream As IO.Stream
        Dim tmpRspStr As String = ""

        Dim hRsps As HttpWebResponse = Nothing
        Try
            ' GetResponse throws a WebException for error statuses, so those also land in the
            ' Catch block.
            hRsps = hRqst.GetResponse
            RspStream = hRsps.GetResponseStream()
            RspStr = DecompressRspStream(RspStream, hRsps.ContentEncoding)
            ' Several Set-Cookie headers come back joined by commas in this one string, which
            ' GetCookiesFromHeaders splits again.
            tmpRspStr = hRsps.GetResponseHeader("Set-Cookie")
            GetCookiesFromHeaders(tmpRspStr, NotLogInMsg, BK, RspStr)
            RspStream.Close()
            hRsps.Close()
            Return RspStr
        Catch ex As Exception
            ' The response, or the one an error status brings in the WebException, is closed so
            ' that its connection is freed for later requests.
            If hRsps Is Nothing AndAlso TypeOf ex Is WebException Then hRsps = CType(ex, WebException).Response
            If hRsps IsNot Nothing Then hRsps.Close()
            If Not BK.Logout_Msg_Sent Then
                BK.Logout_Msg_Sent = True
                MessageBox.Show(ex.Message)
                SendMsgToTradingPlatform("BrokerLogOut|" & BK.BrokerName & "_" & BK.Domain)
            End If
            Return ""
        End Try

    End Function

    ''' <summary>
    ''' The not-logged-in check runs first. If the body holds NotLogInMsg, compared without case,
    ''' the logout is reported once and the sub returns before any cookie is read. Otherwise a token
    ''' found in the body is stored as a cookie, then every header cookie is merged. BK.CookieStr is
    ''' rebuilt last so it holds them all.
    ''' </summary>
    Sub GetCookiesFromHeaders(ByRef Str_Set_Cookie As String, ByRef NotLogInMsg As String, ByRef BK As Class_Broker, ByVal WebMsg As String)
        Dim CurrCookieStr As String = ""
        Dim Strs() As String
        Dim i As Integer
        Dim CookieValue As String = ""

        If InStr(WebMsg, NotLogInMsg, CompareMethod.Text) > 0 Then
            If Not BK.Logout_Msg_Sent Then
                BK.Logout_Msg_Sent = True
                MessageBox.Show("Please Login first.")
                SendMsgToTradingPlatform("BrokerLogOut|" & BK.BrokerName & "_" & BK.Domain)
            End If
            WebMsg = "Please Login first."
            Exit Sub
        End If

        ' The value starts 21 characters after the match, past the 18-letter name and the three
        ' characters ":" that follow it. For "authorizationToken":"abc" this reads abc up to the
        ' next quote; without a closing quote nothing is stored.
        i = InStr(WebMsg, "authorizationToken", CompareMethod.Binary)
        If i > 0 Then
            CookieValue = Mid(WebMsg, i + 21)
            i = InStr(CookieValue, """", CompareMethod.Binary)
            If i > 0 Then
                CookieValue = Mid(CookieValue, 1, i - 1)
                BK.Token_Auth = CookieValue
                ' Fed in as a cookie so the token appears in BK.CookieStr with the others.
                CurrCookieStr = "com.td.wb.SSO_GUID=" & BK.Token_Auth
                GetCookieFromHeader(CurrCookieStr, BK)
            End If
        End If

        ' A combined Set-Cookie header separates cookies with commas, but Expires dates also hold
        ' a comma after the weekday. That comma is swapped for "^^" so the split below yields one
        ' piece per cookie. For example, "a=1; Expires=Fri, 11 Jan 2019 06:47:54 GMT, b=2" splits
        ' into two pieces. The attribute name may be in any case, the weekday short or full.
        Str_Set_Cookie = Regex.Replace(Str_Set_Cookie, "(expires=[a-z]+),", "$1^^", RegexOptions.IgnoreCase)

        ' A blank piece, such as the only piece of an empty header, is ignored by
        ' GetCookieFromHeader.
        Strs = Split(Str_Set_Cookie, ",")
        For tmpInt As Integer = 0 To Strs.Count - 1
            CurrCookieStr = Strs(tmpInt)
            GetCookieFromHeader(CurrCookieStr, BK)
        Next

        BK.CookieStr = GetCookieStrFromCookieCollection(BK.CookieCollection)
    End Sub

    ''' <summary>
    ''' Parses one "name=value; attr=..." piece and merges it into BK.CookieCollection. A cookie of
    ''' the same name gets the new value and attributes; otherwise a new one is added. Blank pieces,
    ''' and pieces whose first part has no "=", are ignored.
    ''' </summary>
    Sub GetCookieFromHeader(ByVal HeaderStr As String, ByRef BK As Class_Broker)
        Dim CurrCookie_Web As Cookie
        Dim i As Integer
        Dim Conti As Boolean
        Dim Strs() As String
        Dim NVStrs() As String
        Dim CookieName As String = ""
        Dim CookieValue As String = ""

        If HeaderStr.Trim.Length <= 0 Then Exit Sub

        Strs = Split(HeaderStr, ";")
        Strs(0) = Strs(0).Trim
        ' Only the first "=" divides name from value, so "a=b=c" gives name a and value b=c.
        i = InStr(Strs(0), "=")
        If i <= 0 Then Exit Sub
        CookieName = Mid(Strs(0), 1, i - 1)
        CookieValue = Mid(Strs(0), i + 1)

        Conti = False
        For i = 0 To BK.CookieCollection.Count - 1
            If BK.CookieCollection(i).Name = CookieName Then
                Conti = True
                CurrCookie_Web = BK.CookieCollection(i)
                CurrCookie_Web.Value = CookieValue
                Exit For
            End If
        Next

        ' The new cookie is added before its name is set. The With block below fills it in, and
        ' the same block also refreshes a matched cookie.
        If Not Conti Then
            CurrCookie_Web = New System.Net.Cookie()
            BK.CookieCollection.Add(CurrCookie_Web)
        End If
        With CurrCookie_Web
            .Name = CookieName
            .Value = CookieValue

            ' Special cookies are matched without case, and their values are copied into BK's own
            ' fields.
            If .Name.ToLower = "devicetoken" Then
                'X-DeviceToken
                BK.Token_Device = .Value
            ElseIf .Name.ToLower = "client_id" Then
                ' x-client-id
                BK.ClientID = .Value
                iiii = 1
            ElseIf .Name.ToLower = "xsrf-token" Then
                'X-XSRF-TOKEN
                If .Value <> """""" Then
                    BK.XSRF_TOKEN = .Value
                End If
            ElseIf .Name.ToLower = "dtpc" Then
                'dtpc
                BK.X_dtPC = .Value

            Else

            End If

            If Strs.Count > 1 Then
                ' Each attribute is split on "="; flags such as HttpOnly have no second part and
                ' need none. Unknown attributes are ignored.
                For i = 1 To Strs.Count - 1
                    NVStrs = Split(Strs(i).Trim, "=")
                    Select Case NVStrs(0).Trim.ToLower
                        Case "httponly"
                            .HttpOnly = True
                        Case "secure"
                            .Secure = True
                        Case "domain"
                            .Domain = NVStrs(1)
                        Case "path"
                            .Path = NVStrs(1)
                        Case "version"
                            .Version = NVStrs(1)
                        Case "expires"
                            'Wdy, DD-Mon-YY HH:MM:SS GMT
                            'Fri, 11 Jan 2019 06:47:54 GMT
                            .Expires = NVStrs(1).Replace("^^", ",")
                        Case "sameSite"

                        Case Else

                    End Select
                Next
            End If

            ' A cookie with no Domain attribute falls back to the broker's own domain.
            If .Domain.Length <= 0 Then
                .Domain = BK.Domain
            End If

        End With
    End Sub

    ''' <summary>
    ''' Copies the embedded browser's cookies for Url into PublicVar.BK. As an Async Sub it returns
    ''' to its caller at the first Await, so callers cannot wait for the merge to finish. Existing
    ''' cookies of the same name get only value and expiry updated. New ones take name, value,
    ''' domain, path, HttpOnly and expiry.
    ''' </summary>
    Async Sub GetCookies_WebView2_Broker(ByVal Url As String)
        Dim CurrCookie_WebView2 As Microsoft.Web.WebView2.Core.CoreWebView2Cookie
        Dim CookieList As List(Of Microsoft.Web.WebView2.Core.CoreWebView2Cookie)
        Dim conti As Boolean
        Dim myCookie As System.Net.Cookie
        Dim i As Integer

        ' The browser control's CoreWebView2 must already be initialized, or this line fails.
        CookieList = Await My.Forms.FrmTDWeb.WebView2_Broker.CoreWebView2.CookieManager.GetCookiesAsync(Url)
        GeneralFunctions.Sleep(300)
        For Each CurrCookie_WebView2 In CookieList
            If CurrCookie_WebView2.Name.Length > 0 Then
                conti = False
                For i = 0 To PublicVar.BK.CookieCollection.Count - 1
                    If PublicVar.BK.CookieCollection(i).Name = CurrCookie_WebView2.Name Then
                        conti = True
                        myCookie = PublicVar.BK.CookieCollection(i)
                        myCookie.Value = CurrCookie_WebView2.Value
                        myCookie.Expires = CurrCookie_WebView2.Expires
                        Exit For
                    End If
                Next
                If Not conti Then
                    myCookie = New System.Net.Cookie()
                    PublicVar.BK.CookieCollection.Add(myCookie)
                    With myCookie
                        .Name = CurrCookie_WebView2.Name
                        .Value = CurrCookie_WebView2.Value
                        .Domain = CurrCookie_WebView2.Domain
                        .HttpOnly = CurrCookie_WebView2.IsHttpOnly
                        .Path = CurrCookie_WebView2.Path
                        .Expires = CurrCookie_WebView2.Expires
                    End With
                End If
                ' deviceToken is matched with exact case here, while the other special names are
                ' compared without case.
                If CurrCookie_WebView2.Name = "deviceToken" Then
                    PublicVar.BK.Token_Device = CurrCookie_WebView2.Value

                End If
                If CurrCookie_WebView2.Name.ToLower = "client_id" Then
                    PublicVar.BK.ClientID = CurrCookie_WebView2.Value
                End If

                If CurrCookie_WebView2.Name.ToUpper = "XSRF-TOKEN" Then
                    'X-XSRF-TOKEN
                    If CurrCookie_WebView2.Value <> """""" Then
                        PublicVar.BK.XSRF_TOKEN = CurrCookie_WebView2.Value
                    End If
                    PublicVar.iiii = 1
                End If
                If CurrCookie_WebView2.Name.ToLower = "dtpc" Then
                    'dtpc
                    PublicVar.BK.X_dtPC = CurrCookie_WebView2.Value
                    PublicVar.iiii = 1
                End If
            End If
        Next
        ' Rebuilt after the loop so the string holds every merged cookie.
        PublicVar.BK.CookieStr = GetCookieStrFromCookieCollection(PublicVar.BK.CookieCollection)
        PublicVar.iiii = 1
    End Sub

End Module
