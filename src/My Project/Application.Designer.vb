Namespace My
    ' The program's start: runs as a Windows Forms application with Form1 as the main form.
    Partial Friend Class MyApplication
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.MusicPointerFixer.Form1
        End Sub
    End Class
End Namespace
