Namespace My
    Partial Friend Class MyApplication
        ' Form1 is the main form: the program ends when it closes.
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.Gedlove.Form1
        End Sub
    End Class
End Namespace
