Namespace My
    Partial Friend Class MyApplication
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.JK_Oznaczenie_FA.Form1
        End Sub
    End Class
End Namespace
