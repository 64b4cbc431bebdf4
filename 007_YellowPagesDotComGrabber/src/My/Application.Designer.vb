Namespace My

    ''' <summary>
    ''' The program starts with its main window, Form1.
    ''' </summary>
    Partial Friend Class MyApplication

        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.YellowPagesDotComGrabber.Form1
        End Sub

    End Class

End Namespace
