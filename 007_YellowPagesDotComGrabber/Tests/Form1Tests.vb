Imports System.IO
Imports System.Reflection
Imports System.Threading
Imports System.Windows.Forms
Imports YellowPagesDotComGrabber
Imports Xunit

''' <summary>
''' The main window and its commands, used as a user uses them. A dialog the program opens
''' is answered from another thread: a file dialog gets a file name and is confirmed, a message box
''' is closed.
''' </summary>
Public Class Form1Tests
    Implements IDisposable

    ''' <summary>
    ''' Each test instance gets its own window, disposed in Dispose.
    ''' </summary>
    Private ReadOnly main As New Form1()
    ''' <summary>
    ''' A unique temporary folder per test, deleted with its contents in Dispose.
    ''' </summary>
    Private ReadOnly folder As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString())

    Public Sub New()
        Directory.CreateDirectory(folder)
        ' Showing the form and pumping messages lets it create its controls and bind the grid
        ' before rows are added to its table.
        main.Show()
        Application.DoEvents()
        ' The first row holds commas in both title and address, which the CSV tests turn into
        ' semicolons.
        Results.Rows.Add("Acme Plumbing, Inc", "12 Main St, Boston", "(617) 555-0100")
        Results.Rows.Add("Bolt & Sons", "40 Elm St", "(617) 555-0142")
        Application.DoEvents()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        main.Dispose()
        Directory.Delete(folder, True)
    End Sub

    Private ReadOnly Property Grid() As DataGridView
        Get
            ' Searches nested controls too; indexing the first match throws if no control has that
            ' name.
            Return CType(main.Controls.Find("grid", True)(0), DataGridView)
        End Get
    End Property

    Private ReadOnly Property Results() As DataTable
        Get
            Return CType(Grid.DataSource, DataTable)
        End Get
    End Property

    ''' <summary>
    ''' Clicks the command's button, found by its name, answering each dialog it opens: a file dialog with the file name, a
    ''' message box by closing it. Returns what the dialogs showed, joined by " | ".
    ''' </summary>
    Private Function Command(ByVal buttonName As String, Optional ByVal fileName As String = Nothing) As String
        ' Filled on the UI thread through Invoke and read only after Join.
        Dim shown As New List(Of String)
        Dim done As Boolean = False
        ' PerformClick blocks the test thread while a modal dialog runs its own message loop. This
        ' thread polls every 100 ms and marshals each answer onto that loop.
        Dim answering As New Thread(Sub()
                                        While Not done
                                            Thread.Sleep(100)
                                            Try
                                                ' OpenForms can change while it is enumerated as
                                                ' dialogs open and close, which throws
                                                ' InvalidOperationException; the poll just tries
                                                ' again.
                                                For Each form As Form In Application.OpenForms
                                                    ' Skips the main window and hidden forms, and
                                                    ' answers one dialog per poll.
                                                    If form IsNot main AndAlso form.Visible Then
                                                        form.Invoke(New MethodInvoker(Sub() shown.Add(Answer(form, fileName))))
                                                        Exit For
                                                    End If
                                                Next
                                            Catch ex As InvalidOperationException
                                            End Try
                                        End While
                                    End Sub)
        answering.Start()
        CType(main.Controls.Find(buttonName, True)(0), Button).PerformClick()
        ' Set only after the click handler and all its dialogs have returned; the thread then ends
        ' its current poll and Join waits for it.
        done = True
        answering.Join()
        Return String.Join(" | ", shown)
    End Function

    Private Shared Function Answer(ByVal dialog As Form, ByVal fileName As String) As String
        ' When the dialog type has a private instance field of this name, its text follows the
        ' caption, so a box captioned X with text "Unknown format" gives "X: Unknown format".
        ' Otherwise only the caption is returned.
        Dim message As FieldInfo = dialog.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
        Dim shown As String = dialog.Text & If(message Is Nothing, "", ": " & CStr(message.GetValue(dialog)))
        ' The file name is the last plain ComboBox of a file dialog.
        Dim nameBox As ComboBox = dialog.Controls.OfType(Of ComboBox)().LastOrDefault(Function(box) box.GetType() Is GetType(ComboBox))
        ' With no file name to enter, or no name box, the dialog is treated as a message box and
        ' closed.
        If fileName Is Nothing OrElse nameBox Is Nothing Then
            dialog.Close()
            Return shown
        End If
        nameBox.Text = fileName
        ' First throws if the dialog has neither a Save nor an Open button.
        dialog.Controls.OfType(Of Button)().First(Function(button) button.Text = "Save" OrElse button.Text = "Open").PerformClick()
        Return shown
    End Function

    <Fact>
    Public Sub WindowShowsTheResultsAboveItsProgressBar()
        Assert.Equal(New String() {"Title", "Address", "Phone"}, Grid.Columns.Cast(Of DataGridViewColumn)().Select(Function(c) c.HeaderText).ToArray())
        Assert.Equal("Bolt & Sons", Grid.Rows(1).Cells(0).Value)
        Dim progress As Control = main.Controls.Find("progress", True)(0)
        Assert.True(progress.Visible)
        ' The progress bar's top edge lies at or below the grid's bottom edge.
        Assert.True(progress.Top >= Grid.Bottom)
    End Sub

    <Fact>
    Public Sub ResultsAreCopiedAndSavedAsCsvAndTab()
        Dim progress As ProgressBar = CType(main.Controls.Find("progress", True)(0), ProgressBar)
        Command("butCopy")
        ' The copy sized the bar to the results and set it back when done.
        Assert.Equal(3, progress.Maximum)
        Assert.Equal(0, progress.Value)
        ' Cells are joined by tabs and rows by CRLF, with no line break after the last row.
        Assert.Equal("Acme Plumbing, Inc" & vbTab & "12 Main St, Boston" & vbTab & "(617) 555-0100" & vbCrLf & "Bolt & Sons" & vbTab & "40 Elm St" & vbTab & "(617) 555-0142", Clipboard.GetText())

        Dim tab As String = Path.Combine(folder, "results.txt")
        ' The save dialog shows only its caption, "Save As", because it has no message field.
        Assert.Equal("Save As", Command("butSaveTAB", tab))
        ' The TAB file holds exactly the text that the copy put on the clipboard.
        Assert.Equal(Clipboard.GetText(), File.ReadAllText(tab))

        ' CSV turns the commas of title and address into semicolons.
        Dim csv As String = Path.Combine(folder, "results.csv")
        Command("butSaveCSV", csv)
        Assert.Equal("Acme Plumbing; Inc,12 Main St; Boston,(617) 555-0100" & vbCrLf & "Bolt & Sons,40 Elm St,(617) 555-0142", File.ReadAllText(csv))
    End Sub

    <Fact>
    Public Sub ResultsAreAddedFromTheClipboardAndFromFiles()
        Clipboard.SetText("Coil Co,1 Oak Rd,(617) 555-0111" & vbCrLf & "Drain Co,2 Pine Rd,(617) 555-0122")
        ' An empty result means no dialog opened; the two comma-separated lines then raise the
        ' count from 2 to 4.
        Assert.Equal("", Command("butAddFromClipboard"))
        Assert.Equal(4, main.resultsRecordCount)
        Assert.Equal("2 Pine Rd", Results.Rows(3)("Address"))

        Dim tab As String = Path.Combine(folder, "more.txt")
        ' The file uses bare LF line endings, and both of its lines are still added, for a total
        ' of 6.
        File.WriteAllText(tab, "Ever Co" & vbTab & "3 Elm Rd" & vbTab & "(617) 555-0133" & vbLf & "Flow Co" & vbTab & "4 Ash Rd" & vbTab & "(617) 555-0144")
        Command("butAddFromFile", tab)
        Assert.Equal(6, main.resultsRecordCount)
        Assert.Equal("(617) 555-0144", Results.Rows(5)("Phone"))

        Clipboard.SetText("no delimiters here")
        ' Text with neither commas nor tabs is rejected through a message box, and no row is
        ' added.
        Assert.EndsWith("Unknown format", Command("butAddFromClipboard"))
        Assert.Equal(6, main.resultsRecordCount)
    End Sub

    <Fact>
    Public Sub ResultsAreMergedIntoAnExistingFileInItsFormat()
        Dim csv As String = Path.Combine(folder, "earlier.csv")
        File.WriteAllText(csv, "Coil Co,1 Oak Rd,(617) 555-0111")
        Assert.Equal("Open", Command("butMerge", csv))
        ' The CSV file keeps its line, and the results follow it in CSV form with CRLF between
        ' lines.
        Assert.Equal("Coil Co,1 Oak Rd,(617) 555-0111" & vbCrLf & "Acme Plumbing; Inc,12 Main St; Boston,(617) 555-0100" & vbCrLf & "Bolt & Sons,40 Elm St,(617) 555-0142", File.ReadAllText(csv))

        Dim plain As String = Path.Combine(folder, "notes.txt")
        File.WriteAllText(plain, "just a note")
        Assert.EndsWith("Unknown file format", Command("butMerge", plain))
        ' A file in an unrecognized format is reported and left unchanged.
        Assert.Equal("just a note", File.ReadAllText(plain))
    End Sub

    <Fact>
    Public Sub WebsiteAndOrderPageOpenInTheBrowser()
        ' The EXPLORER stand-in beside the tests is found on the PATH.
        Dim here As String = AppDomain.CurrentDomain.BaseDirectory.TrimEnd("/"c)
        ' Prepended with a colon separator, so the program finds the EXPLORER in the test folder
        ' before any other one on the PATH.
        Environment.SetEnvironmentVariable("PATH", here & ":" & Environment.GetEnvironmentVariable("PATH"))
        Dim log As String = Path.Combine(here, "EXPLORER.log")
        ' Deleting the log first means the two lines counted below come only from this test.
        File.Delete(log)
        Command("butWebsite")
        Command("butOrder")
        ' The browser is launched without waiting, so the log is polled for up to about five
        ' seconds until both lines appear.
        For i As Integer = 1 To 50
            If File.Exists(log) AndAlso File.ReadAllLines(log).Length = 2 Then Exit For
            Thread.Sleep(100)
        Next
        Assert.Equal(New String() {"EXPLORER opened: http://grabbervendor.example/grabber/", "EXPLORER opened: http://www.grabbervendor.example/grabber/order.asp"}, File.ReadAllLines(log))
    End Sub

End Class
