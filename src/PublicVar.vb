Module PublicVar
    ''' <summary>
    ''' BK is the single broker object whose CookieStr and state every request shares.
    ''' </summary>
    Public BK As New Class_Broker

    Public MsgItemSeparator As String = "###" ' between the items (accounts, holdings, orders) of one platform message
    Public MsgFieldSeparator As String = ","
    Public MsgPartSeparator As String = "|"
    Public iiii As Integer
End Module
