''' <summary>
''' One instance per broker session; no member is Shared, so separate instances keep separate
''' cookies, tokens and counters.
''' </summary>
Public Class Class_Broker
    Public BKCookie As System.Net.Cookie
    ''' <summary>
    ''' Unlike CookieCollection, the cookie and its container start as Nothing and must be assigned
    ''' before use.
    ''' </summary>
    Public BKCookieContainer As System.Net.CookieContainer

    Property BrokerName As String = ""
    Property DataDir As String = ""
    Property UserName As String = ""
    Property Password As String = ""
    Property MyPhoneNum As String = "000-000-0000"

    Property CookieCollection As Net.CookieCollection = New Net.CookieCollection
    Property CookieStr As String = ""
    ''' <summary>
    ''' The leading dot lets the cookie domain match subdomains as well as the base host.
    ''' </summary>
    Property Domain As String = ".td.com"

    Property CookieFileName As String = ""
    Property MySaveCookie As String = ""

    Property Url_Login As String = ""
    Property HttpRspStr_Accounts As String = "" ' HttpPostContent for each case we call Setup class.
    Property HttpRspStr_Holdings As String = "" ' HttpPostContent for each case we call Setup class.
    Property HttpRspStr_OrderStatus As String = "" ' HttpPostContent for each case we call Setup class.
    Property HttpRspStr_Order As String = "" ' HttpPostContent for each case we call Setup class.
    Property HttpRspStr_Other As String = "" ' HttpPostContent for each case we call Setup class.

    ''' <summary>
    ''' Flags start False and counters start at 0 in every new instance.
    ''' </summary>
    Property IsLoggedIn As Boolean
    Property InLogging As Boolean
    Property CheckingHolding As Boolean
    Property CheckingOrders As Boolean
    Property LoginTimes As Long
    Property LogOutTimes As Long
    Property HoldingCheckTimes As Long
    Property OrderStatusCheckTimes As Long
    Property Logout_Msg_Sent As Boolean

    Property Template_NewOrder_Validation As String = "" 'Before placing the order we will call this, in set Principal function.
    Property Template_NewOrder_SetOrder As String = "" 'Process order has to follow a json template. different file for Speec, and options.
    Property FileName_Template_Validation As String = ""       ' json template file as Speec, and options have different file.
    Property FileName_Template_SetNewOrder As String = ""       ' json template file as Speec, and options have different file.

    ''' <summary>
    ''' Until assigned, both expiry dates hold Date's default of 1/1/0001, earlier than any real
    ''' date.
    ''' </summary>
    Property MaxExpireDate_CA As Date
    Property MaxExpireDays_CA As Integer = 30
    Property MaxExpireDate_US As Date
    Property MaxExpireDays_US As Integer = 30

    ''' <summary>
    ''' Doubled quotes are VB escapes for literal quotes; the text stops inside the Location meta
    ''' tag, so it is a prefix rather than a complete tag.
    ''' </summary>
    Property ExpireMsg As String = "<head><meta name=""Ajax-Response"" content=""redirect"" /><meta name=""Location"""

    Property AccountNum As String = ""

    Property cddomain As String = ""
    Property usergroup As String = ""
    Property accesslevel As String = ""
    Property acl As String = ""
    Property appid As String = ""
    Property accountActivityToken As String = ""
    Property accountIdentifier As String = ""

    Property TimeStamp As Long
    Property TargetNameStr As String = ""
    Property GotOrderStatus As Boolean
    Property BKHoldingFileName As String = ""
    Property BKOrdersFileName As String = ""

    'Token authentication related variables 
    Property Token As String = ""
    Property Token_Auth As String = ""
    Property Token_Session As String = ""
    Property Token_Device As String = ""
    Property Token_Question As String = ""
    Property Token_Transaction As String = ""
    Property XSRF_TOKEN As String = ""
    Property X_dtPC As String = ""
    Property Code_Auth As String = ""
    Property Code_Sec As String = ""
    Property Code_State As String = ""
    Property Code_Verifier As String = ""
    Property Code_Challenge As String = ""
    Property ClientID As String = ""
    Property DeviceID As String = ""

End Class
