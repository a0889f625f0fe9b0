Namespace My
    ' The start: the WindowsForms application opens Splash, the licence screen, as its main form.
    Partial Friend Class MyApplication
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.Lanlero.Splash
        End Sub
    End Class
End Namespace
