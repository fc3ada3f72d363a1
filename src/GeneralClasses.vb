Imports System.Net

Module GeneralClasses

    ''' <summary>
    ''' These files live in the TD_CA folder that CreateDir makes.
    ''' </summary>
    Public TDHoldingFileName As String = "C:\Stock\AtomBrokerData\TD_CA\TDHolding.txt"
    Public TDOrdersFileName As String = "C:\Stock\AtomBrokerData\TD_CA\TDOrders.txt"

    Public UrlStr As String
    Public TDCookie As Cookie
    Public TDCookieContainer As CookieContainer

    Public gotOrderStatus As Boolean

    Public y As String = ","


End Module
