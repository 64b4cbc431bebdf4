''' <summary>
''' The program's main window: the results table in a grid, the progress bar the file module
''' reports its copying on, and a button for each command of the file and website modules.
''' </summary>
Public Class Form1

    Private results As New DataTable("Results")

    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' The columns a listing needs; the file module treats the first two as title and address.
        results.Columns.Add("Title")
        results.Columns.Add("Address")
        results.Columns.Add("Phone")
        grid.DataSource = results
        Module_FileGenerators.progressBar = progress
        Module_FileGenerators.owner = Me
    End Sub

    Public ReadOnly Property resultsRecordCount() As Integer
        Get
            Return results.Rows.Count
        End Get
    End Property

    Private Sub butCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butCopy.Click
        copyResult(results, "CLIP")
    End Sub

    Private Sub butSaveCSV_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butSaveCSV.Click
        copyResult(results, "CSV")
    End Sub

    Private Sub butSaveTAB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butSaveTAB.Click
        copyResult(results, "TAB")
    End Sub

    Private Sub butAddFromClipboard_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butAddFromClipboard.Click
        AddClipBoardToResults(results)
    End Sub

    Private Sub butAddFromFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butAddFromFile.Click
        AddFileToResults(results)
    End Sub

    Private Sub butMerge_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butMerge.Click
        mergeResultsToFile(results)
    End Sub

    Private Sub butWebsite_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butWebsite.Click
        showWebsite()
    End Sub

    Private Sub butOrder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butOrder.Click
        showWebsite("order")
    End Sub

End Class
