Namespace My
    Partial Friend Class MyApplication
        ''' <summary>
        ''' The application framework calls this at startup to choose its main window.
        ''' </summary>
        Protected Overrides Sub OnCreateMainForm()
            ' The default instance of frmMain is used, so no explicit New is needed.
            Me.MainForm = Global.ImgDemo.frmMain
        End Sub
    End Class
End Namespace
