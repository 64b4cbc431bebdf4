' Turns a results DataTable into tab- or comma-delimited text for the clipboard or a file, and
' reads delimited text from the clipboard or a file back into the table as rows. All export goes
' through one builder that joins cells and rows and raises a progress event per row for an
' optional progress bar. Import and merge detect the format by looking for at least two commas,
' then at least two tabs. GetStringFromFile stores the chosen path in lastFileName, and
' mergeResultsToFile then overwrites that same file.
Option Compare Text

Imports System.IO

Module Module_FileGenerators
    ''' <summary>
    ''' Path from the last open dialog; mergeResultsToFile depends on GetStringFromFile setting it
    ''' just before the save.
    ''' </summary>
    Private lastFileName As String

    ''' <summary>
    ''' The target is matched without regard to case. "CLIP" puts tab-delimited text on the
    ''' clipboard and keeps it there after the program exits. "CSV" and "TAB" ask where to save a
    ''' file. Any other value does nothing.
    ''' </summary>
    Friend Sub copyResult(ByRef resTable As DataTable, ByVal toWhere As String)
        Dim resString As String
        Select Case UCase(toWhere)
            Case "CLIP"
                resString = generateTAB(resTable)   ' will be copied to Clipboard as TAB delimetered
                If Not resString Is Nothing Then
                    Clipboard.SetDataObject(resString, True)
                End If
            Case "CSV"
                generateCSV(resTable, True)
            Case "TAB"
                generateTAB(resTable, True)
        End Select
    End Sub

#Region "Generation"
    Public Event CopyProgressChanged()
    ''' <summary>
    ''' Count of rows joined so far by generateDelimetered; it is reset to 0 on each call and copied
    ''' into the progress bar on each tick.
    ''' </summary>
    Public copyProgress As Single
    Public progressBar As ProgressBar
    Public owner As Form1

    Private Function generateDelimetered(ByRef resTable As DataTable, ByVal columnSeparator As String, _
                           ByVal rowSeparator As String) As String
        copyProgress = 0
        Dim row As DataRow
        Dim lastColumn, columnIndex As Integer
        Dim rowSeparatorLen As Integer

        rowSeparatorLen = Len(rowSeparator)
        ' Progress is shown only when both the bar and the owner form are set; the maximum is the
        ' owner's record count plus one.
        If Not progressBar Is Nothing And Not owner Is Nothing Then
            progressBar.Maximum = owner.resultsRecordCount + 1
            AddHandler CopyProgressChanged, AddressOf CopyProgressChanged_Tick
        End If

        generateDelimetered = ""
        For Each row In resTable.Rows
            lastColumn = resTable.Columns.Count - 1
            For columnIndex = 0 To lastColumn
                ' Each cell is appended with +, so its value is converted to a string, and the
                ' whole text is built by repeated concatenation.
                generateDelimetered = generateDelimetered + row(columnIndex)
                If columnIndex < lastColumn Then
                    generateDelimetered = generateDelimetered + columnSeparator
                End If
            Next
            ' Every row, including the last, gets a separator, and the trailing one is cut below.
            ' Example: rows a,b and c,d with "," and CRLF give "a,b"+CRLF+"c,d"+CRLF, which is
            ' trimmed to "a,b"+CRLF+"c,d".
            generateDelimetered = generateDelimetered + rowSeparator
            copyProgress = copyProgress + 1
            RaiseEvent CopyProgressChanged()
        Next
        ' With no rows the result is "", which is shorter than the separator, so nothing is cut.
        If Len(generateDelimetered) >= rowSeparatorLen Then
            generateDelimetered = Mid(generateDelimetered, 1, Len(generateDelimetered) - rowSeparatorLen)
        End If
        ' Detaching the tick handler keeps a later call from attaching it a second time; the bar
        ' then goes back to 0.
        RemoveHandler CopyProgressChanged, AddressOf CopyProgressChanged_Tick
        If Not progressBar Is Nothing Then progressBar.Value = 0
    End Function

    ''' <summary>
    ''' Changes the passed table in place: commas in columns 0 and 1 become semicolons so those
    ''' cells cannot split a CSV row, and other columns stay as they are. Example: "Main St, Suite
    ''' 2" becomes "Main St; Suite 2".
    ''' </summary>
    Friend Function generateCSV(ByRef resTable As DataTable, Optional ByVal saveToFile As Boolean = False) As String
        Dim row As DataRow
        Dim ci As Byte
        For Each row In resTable.Rows
            For ci = 0 To 1
                If Not row.IsNull(ci) Then
                    row(ci) = Replace(row(ci), ",", ";") ' Replace , in address and title
                End If
            Next
        Next
        generateCSV = generateDelimetered(resTable, ",", vbCrLf)
        If saveToFile Then
            saveStringToFile(generateCSV)
        End If
    End Function

    Friend Function generateTAB(ByRef resTable As DataTable, Optional ByVal saveToFile As Boolean = False) As String
        generateTAB = generateDelimetered(resTable, vbTab, vbCrLf)
        If saveToFile Then saveStringToFile(generateTAB)
    End Function
#End Region

#Region "Add to results"
    ''' <summary>
    ''' Returns "CSV" when the first and last comma positions differ, meaning there are at least two
    ''' commas; otherwise "TAB" under the same test for tabs; otherwise Nothing. Example: "a,b" is
    ''' not CSV, but "a,b,c" is.
    ''' </summary>
    Private Function determineStringFormat(ByRef str As String) As String
        Dim delimPos1, delimPos2 As Integer
        delimPos1 = InStr(1, str, ",")
        delimPos2 = InStrRev(str, ",")
        If delimPos1 <> delimPos2 And delimPos1 > 0 And delimPos2 > 0 Then
            determineStringFormat = "CSV"
        Else
            delimPos1 = InStr(1, str, vbTab)
            delimPos2 = InStrRev(str, vbTab)
            If delimPos1 <> delimPos2 And delimPos1 > 0 And delimPos2 > 0 Then
                determineStringFormat = "TAB"
            End If
        End If
    End Function

    Friend Sub AddClipBoardToResults(ByRef resTable As DataTable)
        Try
            Dim clipStr As String
            ' Any failure reading the clipboard as a String is caught and shown in a message
            ' rather than thrown further.
            clipStr = Windows.Forms.Clipboard.GetDataObject.GetData(GetType(String))
            AddStringToResults(clipStr, resTable)
        Catch ex As Exception
            MsgBox("ClipBoard do not contain a String Object" + vbCrLf + ex.Message, MsgBoxStyle.Critical)
        End Try

    End Sub

    Friend Sub AddFileToResults(ByRef resTable As DataTable)
        Try
            Dim fileStr As String
            fileStr = GetStringFromFile()
            AddStringToResults(fileStr, resTable)
        Catch ex As Exception
            MsgBox("File error or wrong formatted." + vbCrLf + ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub AddStringToResults(ByRef str As String, ByRef resTable As DataTable)
        Try
            ' A Nothing result from determineStringFormat becomes "" under UCase and falls into
            ' Case Else.
            Select Case UCase(determineStringFormat(str))
                Case "CSV"
                    ' The three-argument overload does the splitting; the "," string is converted
                    ' to its Char parameter.
                    AddStringToResults(str, resTable, ",")
                Case "TAB"
                    AddStringToResults(str, resTable, vbTab)
                Case Else
                    MsgBox("Unknown format", MsgBoxStyle.Exclamation)
            End Select
        Catch ex As Exception
            MsgBox("You are trying to add not a String" + vbCrLf + ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub AddStringToResults(ByRef str As String, ByRef resTable As DataTable, ByVal fieldDelimeter As Char)
        Dim strArray() As String
        Dim rowValue As String
        Dim rowArray() As String
        Try
            ' The text is split on LF and CR is then stripped, so both CRLF and LF line endings
            ' import; line ends after the last line add no row. A line with more fields than the
            ' table's columns throws, and the rows added before it remain.
            strArray = Split(str.TrimEnd(ControlChars.Cr, ControlChars.Lf), vbLf)
            For Each rowValue In strArray
                rowValue = Replace(rowValue, vbCr, "")
                rowArray = Split(rowValue, fieldDelimeter)
                resTable.Rows.Add(rowArray)
            Next
        Catch ex As Exception
            MsgBox("Can not insert into results" + vbCrLf + ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Function GetStringFromFile() As String
        Dim myStream As Stream
        Dim openFileDialog As New OpenFileDialog()

        openFileDialog.Filter = "txt files (*.txt)|*.csv|txt files (*.csv)|*.txt|All files (*.*)|*.*"
        ' Index 3 makes "All files" the default choice.
        openFileDialog.FilterIndex = 3
        openFileDialog.RestoreDirectory = True

        Try
            ' If the dialog is cancelled the function returns Nothing; if an error occurs it
            ' returns "" and leaves lastFileName unchanged.
            If openFileDialog.ShowDialog() = DialogResult.OK Then
                myStream = openFileDialog.OpenFile()
                If Not (myStream Is Nothing) Then
                    Dim myStreamReader As New StreamReader(myStream)
                    GetStringFromFile = myStreamReader.ReadToEnd
                    myStreamReader.Close()
                    myStream.Close()
                End If
            End If
        Catch
            GetStringFromFile = ""
            Exit Function
        End Try
        ' Kept so that mergeResultsToFile can write back to the file it just read.
        lastFileName = openFileDialog.FileName

    End Function

    ''' <summary>
    ''' When no path is given, a save dialog asks for one, and nothing is written if it is cancelled
    ''' or fails. File.Create replaces any existing file at the path.
    ''' </summary>
    Private Sub saveStringToFile(ByRef str As String, Optional ByVal filePath As String = Nothing)
        Dim myStream As FileStream
        Dim myStreamWriter As StreamWriter

        If filePath Is Nothing Then
            Dim saveFileDialog As New SaveFileDialog

            saveFileDialog.Filter = "txt files (*.txt)|*.csv|txt files (*.csv)|*.txt|All files (*.*)|*.*"
            saveFileDialog.FilterIndex = 3
            saveFileDialog.RestoreDirectory = True

            Try
                If saveFileDialog.ShowDialog() = DialogResult.OK Then
                    filePath = saveFileDialog.FileName
                End If
            Catch
                Exit Sub
            End Try
            If filePath Is Nothing Then Exit Sub
        End If

        myStream = File.Create(filePath)
        myStreamWriter = New StreamWriter(myStream)
        myStreamWriter.Write(str)
        myStreamWriter.Flush()
        myStreamWriter.Close()
        myStream.Close()

    End Sub

    Friend Sub mergeResultsToFile(ByRef resTable As DataTable)
        Dim fileStr, resultStr As String
        fileStr = GetStringFromFile()
        ' The existing file's format decides how the results are generated. The results are
        ' appended after a CRLF that follows the file's last line, and the whole file is rewritten.
        Select Case UCase(determineStringFormat(fileStr))
            Case "CSV"
                ' Trailing line ends are removed from the file text, so exactly one CRLF separates
                ' the old rows from the new ones.
                resultStr = fileStr.TrimEnd(ControlChars.Cr, ControlChars.Lf) + vbCrLf + generateCSV(resTable)
                saveStringToFile(resultStr, lastFileName)
            Case "TAB"
                resultStr = fileStr.TrimEnd(ControlChars.Cr, ControlChars.Lf) + vbCrLf + generateTAB(resTable)
                saveStringToFile(resultStr, lastFileName)
            Case Else
                MsgBox("Unknown file format", MsgBoxStyle.Exclamation)
        End Select
    End Sub
#End Region

#Region "Event handlers"
    ''' <summary>
    ''' This handler is attached only while generateDelimetered runs; it moves the bar to the number
    ''' of rows joined so far.
    ''' </summary>
    Private Sub CopyProgressChanged_Tick()
        progressBar.Value = copyProgress
    End Sub
#End Region

End Module
