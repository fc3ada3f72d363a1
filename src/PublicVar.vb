Module PublicVar
    ''' <summary>
    ''' BK is the single broker object whose CookieStr and state every request shares.
    ''' </summary>
    Public BK As New Class_Broker

    Public xx As String = "###" 'this is just for some test data usage, for example, when record order in the log file.
    Public yy As String = ","
    Public zz As String = "|"
    Public iiii As Integer
End Module
