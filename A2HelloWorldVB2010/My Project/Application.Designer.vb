Namespace My
    Partial Friend Class MyApplication
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.A2HelloWorldVB2010.Form1
        End Sub
    End Class
End Namespace
