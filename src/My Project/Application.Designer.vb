Namespace My
    Partial Friend Class MyApplication
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.SecurityUpdateTool.frmGetSerialNo
        End Sub
    End Class
End Namespace
