''' <summary>
''' Opens the order web page in Explorer when any non-empty argument is passed, otherwise the home
''' page; launch errors appear in a message box.
''' </summary>
Module Module_common

    Friend Sub showWebsite(Optional ByVal order As String = "")
        Try
            If order <> "" Then
                Shell("EXPLORER http://www.grabbervendor.example/grabber/order.asp", AppWinStyle.MaximizedFocus)
            Else : Shell("EXPLORER http://grabbervendor.example/grabber/", AppWinStyle.MaximizedFocus)
            End If
        Catch ex As Exception
            MsgBox(ex.Message)

        End Try
    End Sub

End Module
