Namespace My
    Partial Friend Class MyApplication
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.Selronex.frm89CommConfMain
        End Sub
    End Class
End Namespace
