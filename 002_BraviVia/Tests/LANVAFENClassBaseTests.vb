Imports System.IO
Imports System.Threading
Imports System.Windows.Forms
Imports BraviVia
Imports Xunit

''' <summary>
''' The shared helpers. A dialog under Xvfb waits for a click, so each test that opens one
''' closes it from another thread.
''' </summary>
Public Class LANVAFENClassBaseTests

    ''' <summary>
    ''' Closes the first form that opens within ten seconds and returns its caption.
    ''' </summary>
    Friend Shared Function CloseNextDialog() As Func(Of String)
        ' The closer thread writes caption, and the caller reads it only after Join, which makes
        ' the write visible.
        Dim caption As String = Nothing
        Dim closer As New Thread(Sub()
                                     ' Polls every 100 ms up to 100 times, about ten seconds; if
                                     ' no form opens, the thread ends with caption still Nothing
                                     ' and the caller's NotNull check fails.
                                     For i As Integer = 1 To 100
                                         Thread.Sleep(100)
                                         For Each f As Form In Application.OpenForms
                                             caption = f.Text
                                             ' Close has to run on the form's own UI thread, so it
                                             ' goes through Invoke; Exit Sub stops after the first
                                             ' form.
                                             f.Invoke(New MethodInvoker(AddressOf f.Close))
                                             Exit Sub
                                         Next
                                     Next
                                 End Sub)
        closer.Start()
        ' Call the returned function only after the dialog call has returned, so Join does not
        ' block before the form is closed.
        Return Function()
                   closer.Join()
                   Return caption
               End Function
    End Function

    <Fact>
    Public Sub MessagesAndExceptionsAreShownInADialog()
        Dim shown = CloseNextDialog()
        Dim result As DialogResult = LANVAFENClassBase.ShowRichTextMessage("Grab finished", MessageBoxButtons.OKCancel, MessageBoxIcon.Information)
        Assert.NotNull(shown())
        ' Closing an OKCancel box without pressing a button yields Cancel, which is what
        ' ShowRichTextMessage returns.
        Assert.Equal(DialogResult.Cancel, result)

        shown = CloseNextDialog()
        LANVAFENClassBase.ShowRichException(New InvalidOperationException("broken"))
        Assert.NotNull(shown())
    End Sub

    <Fact>
    Public Sub HandledExceptionIsTracedUnderItsPolicy()
        Dim writer As New StringWriter()
        Dim listener As New TextWriterTraceListener(writer)
        Trace.Listeners.Add(listener)
        Try
            LANVAFENClassBase.HandleAppException(New IOException("disk full"), EXC_GENERAL_POLICY)
            listener.Flush()
        Finally
            ' Removing the listener in Finally keeps it off the process-wide Trace.Listeners for
            ' later tests, even if the call throws.
            Trace.Listeners.Remove(listener)
        End Try
        ' The trace line starts with the policy name passed in, so this text has to come from
        ' EXC_GENERAL_POLICY.
        Assert.Contains("General Exception Policy", writer.ToString())
        Assert.Contains("disk full", writer.ToString())
    End Sub

End Class
