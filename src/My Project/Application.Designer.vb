Namespace My
    Partial Friend Class MyApplication
        ' The code reaches its forms through default instances, so the main form is FrmTDWeb's.
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.TDWebBroker.FrmTDWeb
        End Sub
    End Class
End Namespace
