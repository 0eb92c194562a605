Namespace My
    Partial Friend Class MyApplication
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.kgs232b2.Form1
        End Sub
    End Class
End Namespace
