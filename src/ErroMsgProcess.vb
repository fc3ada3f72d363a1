Module ErroMsgProcess

    ''' <summary>
    ''' Shows the message in the Connection tab's list. It may be called from the socket's own thread,
    ''' so the list is reached through the main form's BeginInvoke, which does not wait.
    ''' </summary>
    Public Sub ErrorMsg_Process(ByVal msg As String)
        MainForm.BeginInvoke(New EventHandler(AddressOf ShowErrorMsg), msg, EventArgs.Empty)
    End Sub

    Private Sub ShowErrorMsg(sender As Object, e As EventArgs)
        MainForm.ListBoxCommute.Items.Add("Error: " & sender.ToString)
    End Sub

End Module
