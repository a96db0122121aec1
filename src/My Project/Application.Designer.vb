Namespace My
    Partial Friend Class MyApplication
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.Visor.frmPrincipal
        End Sub
    End Class
End Namespace
