Imports System.IO
Imports System.Windows.Forms

''' <summary>
''' Shared helpers of every LANVAFEN program and plug-in: exception reporting, messages to the
''' user and the application's folder. Plug-ins inherit it, so it is a class, not a Module.
''' </summary>
Public Class LANVAFENClassBase

    ''' <summary>
    ''' Reports a caught exception under the named policy by writing it to the trace listeners.
    ''' </summary>
    Public Shared Sub HandleAppException(ByVal ex As Exception, ByVal policyName As String)
        Trace.TraceError(policyName & ": " & ex.ToString())
    End Sub

    Public Shared Sub ShowRichException(ByVal ex As Exception)
        ShowRichTextMessage(ex.Message & Environment.NewLine & Environment.NewLine & ex.ToString(), MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Sub

    Public Shared Function ShowRichTextMessage(ByVal text As String, ByVal buttons As MessageBoxButtons, ByVal icon As MessageBoxIcon) As DialogResult
        Return MessageBox.Show(text, Application.ProductName, buttons, icon)
    End Function

    ''' <summary>
    ''' The folder the application runs from, ending with a separator so file names can be
    ''' appended directly.
    ''' </summary>
    Public Shared Function AppFolder() As String
        Dim folder As String = AppDomain.CurrentDomain.BaseDirectory
        If Not folder.EndsWith(Path.DirectorySeparatorChar.ToString()) Then folder &= Path.DirectorySeparatorChar
        Return folder
    End Function

End Class
