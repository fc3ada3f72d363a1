' Holds program-wide state that the broker code shares: the fixed paths of the holdings and orders
' text files, the session cookie and its container, an order-status flag and the broker URLs.
' Being module fields, each one is a single value for the whole program.
Imports System.Net

Module GeneralClasses

    Public TDHoldingFileName As String = "C:\Stock\AtomBrokerData\TD_CA\TDHolding.txt"
    Public TDOrdersFileName As String = "C:\Stock\AtomBrokerData\TD_CA\TDOrders.txt"

    Public UrlStr As String
    Public TDCookie As Cookie
    Public TDCookieContainer As CookieContainer

    Public gotOrderStatus As Boolean

    Public y As String = ","

    ''' <summary>
    ''' The broker's pages that the browser reads and the REST endpoints that GetWebStrTD calls.
    ''' </summary>
    Public TDUrl_AccountSummary As String = "https://webbroker.td.com/rest/accounts/summary"
    ''' <summary>
    ''' These two addresses end in an open "account=" query, so a caller appends the account value
    ''' before use.
    ''' </summary>
    Public TDUrl_Holdings As String = "https://webbroker.td.com/holdings?account="
    Public TDUrl_OrderStatus As String = "https://webbroker.td.com/orderstatus?account="
    Public TDUrl_OrderValidation As String = "https://webbroker.td.com/rest/orders/validate"
    Public TDUrl_OrderSetOrder As String = "https://webbroker.td.com/rest/orders/place"
    Public TDUrl_OrderModify As String = "https://webbroker.td.com/rest/orders/modify"
    Public TDUrl_OrderCancel As String = "https://webbroker.td.com/rest/orders/cancel"


End Module
