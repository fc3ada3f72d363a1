Module ErroMsgProcess

    ''' <summary>
    ''' Shows the message in the Connection tab's list. It may be called from the socket's own thread,
    ''' so the list is reached through the main form's BeginInvoke, which does not wait. A message that
    ''' comes when the main form is gone, as the socket's thread may send while the window closes, has no
    ''' list to go to and is dropped.
    ''' </summary>
    Public Sub ErrorMsg_Process(ByVal msg As String)
        Try
            MainForm.BeginInvoke(New EventHandler(AddressOf ShowErrorMsg), msg, EventArgs.Empty)
        Catch ex As InvalidOperationException
        End Try
    End Sub

    Private Sub ShowErrorMsg(sender As Object, e As EventArgs)
        MainForm.ListBoxCommute.Items.Add("Error: " & sender.ToString)
    End Sub

End Module
