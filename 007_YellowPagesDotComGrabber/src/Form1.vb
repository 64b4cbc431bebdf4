''' <summary>
''' The program's main window: the results table in a grid, the progress bar the file module
''' reports its copying on, and a button for each command of the file and website modules.
''' </summary>
Public Class Form1
    Inherits Form

    Private results As New DataTable("Results")
    Private grid As New DataGridView
    Private progress As New ProgressBar
    Private commands As New FlowLayoutPanel

    Public Sub New()
        ' The columns a listing needs; the file module treats the first two as title and address.
        results.Columns.Add("Title")
        results.Columns.Add("Address")
        results.Columns.Add("Phone")
        Text = "Yellow Pages Grabber"
        Size = New Drawing.Size(700, 450)
        grid.Dock = DockStyle.Fill
        ' Results come from the commands, not from typing into the grid.
        grid.AllowUserToAddRows = False
        grid.DataSource = results
        progress.Dock = DockStyle.Bottom
        commands.Dock = DockStyle.Top
        commands.AutoSize = True
        AddCommand("Copy", Sub() copyResult(results, "CLIP"))
        AddCommand("Save as CSV", Sub() copyResult(results, "CSV"))
        AddCommand("Save as TAB", Sub() copyResult(results, "TAB"))
        AddCommand("Add from clipboard", Sub() AddClipBoardToResults(results))
        AddCommand("Add from file", Sub() AddFileToResults(results))
        AddCommand("Merge into file", Sub() mergeResultsToFile(results))
        AddCommand("Website", Sub() showWebsite())
        AddCommand("Order", Sub() showWebsite("order"))
        Controls.Add(grid)
        Controls.Add(progress)
        Controls.Add(commands)
        Module_FileGenerators.progressBar = progress
        Module_FileGenerators.owner = Me
    End Sub

    Public ReadOnly Property resultsRecordCount() As Integer
        Get
            Return results.Rows.Count
        End Get
    End Property

    Private Sub AddCommand(ByVal caption As String, ByVal command As Action)
        Dim button As New Button
        button.Text = caption
        button.AutoSize = True
        AddHandler button.Click, Sub() command()
        commands.Controls.Add(button)
    End Sub

End Class
