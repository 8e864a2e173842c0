Namespace My
    Partial Friend Class MyApplication
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.QSB_Command_Demo.Form1
        End Sub
    End Class
End Namespace
