' Keeps application settings in one shared XML document, loaded from a file in the application
' folder, whose root holds "Settings" elements that each carry either a Setting/Value pair or a
' named record of child elements. The shared constructor creates and loads the document, creating
' a minimal file first if none exists, so every member works on loaded data. Readers match a key
' against the text of the Setting elements and return the sibling Value, and getSetting falls back
' to built-in defaults chosen by product name. Writers change nodes while holding a lock on the
' document and then, unless told not to, write the whole document back through Save.
Imports System.Xml
Imports System.Collections.Specialized
Imports System.Windows.Forms

Public Class AppSettings : Inherits LANVAFENClassBase

#Region " Constants "

    ''' <summary>
    ''' The one in-memory settings document; every public member locks on this object, so reads and
    ''' writes from different threads run one at a time.
    ''' </summary>
    Private Shared _settingsDoc As XmlDocument
    Private Const _file_Name As String = "Grabber.xml"

    ''' <summary>
    ''' These names define the layout, for example &lt;Grabber&gt;&lt;Settings&gt;&lt;Setting&gt;Use
    ''' Proxy&lt;/Setting&gt;&lt;Value&gt;False&lt;/Value&gt;&lt;/Settings&gt;&lt;/Grabber&gt;.
    ''' </summary>
    Private Const dsName As String = "Grabber"
    Private Const tblName As String = "Settings"
    Private Const keyFldName As String = "Setting"
    Private Const valueFldName As String = "Value"


#End Region

    ''' <summary>
    ''' The path is plain concatenation, so the file lands inside the folder only if AppFolder
    ''' returns a path ending in a separator.
    ''' </summary>
    Private Shared Function FileName() As String
        Return AppFolder() & _file_Name
    End Function

    ''' <summary>
    ''' Defaults are chosen first by the exact Application.ProductName and then by setting name, and
    ''' all come back as strings that callers must parse. The third product branch covers only
    ''' identity and link keys, so a name such as "Number of threads" returns Nothing there.
    ''' </summary>
    Private Shared Function getDefaultSetting(ByVal name As String) As String

        Select Case Application.ProductName
            Case "WEB Content Grabber"
                Select Case name

                    Case "programName"
                        Return "LANVAFEN WEB Content Grabber"

                    Case "companyName"
                        Return "SeldaRen technologies"

                    Case "supportEMail"
                        Return "grabber@seldaren.example"

                    Case "orderFormFileName"
                        Return "CGrabberForm.txt"

                    Case "unlockUrl"
                        Return "http://www.seldaren.example/products/grabber/unlock.aspx"

                    Case "homePageUrl"
                        Return "http://www.seldaren.example/grabber/"

                    Case "homePageCompanyUrl"
                        Return "http://www.seldaren.example"

                    Case "urlBrowserGuid"
                        Return "http://www.seldaren.example/products/grabber/guide.aspx"

                    Case "urlBrowserUpdates"
                        Return "http://www.seldaren.example/products/grabber/"

                    Case "Default plug-in extention"
                        Return "vbs"

                    Case "Default site name"
                        Return "Desktop__Grab addresses from other applications_"

                    Case "Delete duplicates"
                        Return "True"

                    Case "Show URL box"
                        Return "False"

                    Case "Show ShortCuts"
                        Return "True"

                    Case "Progress Refresh Interval"
                        Return "300"

                    Case "Number of threads"
                        Return "10"

                    Case "User Agent"
                        Return "Mozilla/4.0 (compatible; MSIE 6.0; Windows NT 5.2; .NET CLR 1.1.4322)"

                    Case "Max Open Requests"
                        Return "100"

                    Case "Use Proxy"
                        Return "False"

                    Case "Test"
                        Return "False"

                    Case "Attack Interval"
                        Return "500"

                    Case "Invalidate Proxy Attempts"
                        Return "2"

                    Case "Cache Expiration Time"
                        Return "7"

                    Case "TimeOut Response"
                        Return "3000"

                End Select

            Case "Contact Grabber"

                Select Case name
                    Case "programName"
                        Return "Contact Grabber"

                    Case "companyName"
                        Return "VALVIVIO"

                    Case "supportEMail"
                        Return "contactgrabber@tordeno.example"

                    Case "orderFormFileName"
                        Return ""

                    Case "unlockUrl"
                        Return ""

                    Case "homePageUrl"
                        Return "www.tordeno.example"

                    Case "homePageCompanyUrl"
                        Return "www.tordeno.example"

                    Case "Default plug-in extention"
                        Return "vbs"

                    Case "Default site name"
                        Return "Desktop__Grab addresses from other applications_"

                    Case "Delete duplicates"
                        Return "True"

                    Case "Show URL box"
                        Return "False"

                    Case "Show ShortCuts"
                        Return "True"

                    Case "Progress Refresh Interval"
                        Return "300"

                    Case "Number of threads"
                        Return "10"

                    Case "User Agent"
                        Return "Mozilla/4.0 (compatible; MSIE 6.0; Windows NT 5.2; .NET CLR 1.1.4322)"

                    Case "Max Open Requests"
                        Return "100"

                    Case "Use Proxy"
                        Return "False"

                    Case "Test"
                        Return "False"

                    Case "Attack Interval"
                        Return "500"

                    Case "Invalidate Proxy Attempts"
                        Return "2"

                    Case "Cache Expiration Time"
                        Return "7"

                    Case "TimeOut Response"
                        Return "3000"

                End Select
            Case "LANVAFEN Batch Mailer"
                Select Case name
                    Case "programName"
                        Return "LANVAFEN Batch Mailer"

                    Case "companyName"
                        Return "SeldaRen technologies"

                    Case "supportEMail"
                        Return "grabber@seldaren.example"

                    Case "unlockUrl"
                        Return "http://www.seldaren.example/store/PageDetail.aspx?ProductID=140"


                    Case "homePageUrl"
                        Return "http://www.seldaren.example/grabber/"

                    Case "homePageCompanyUrl"
                        Return "http://www.seldaren.example/products/mailer/"
                End Select

        End Select

        ' Reached when the product name or the setting name has no case, so callers must handle
        ' Nothing.
        Return Nothing
    End Function

    ''' <summary>
    ''' Only the first matching entry in document order is read, so when addSettings has stored
    ''' several values under one name this returns the first. A missing key, a missing Value child
    ''' or an invalid expression (for example a name containing an apostrophe) all end in the
    ''' default value.
    ''' </summary>
    Public Shared Function getSetting(ByVal name As String) As String
        SyncLock _settingsDoc
            Try
                Dim node As XmlNode = _settingsDoc.DocumentElement.SelectSingleNode(tblName & "/" & keyFldName & "[text()='" & name & "']")

                ' The parent is the Settings element that holds both the Setting key and its
                ' Value.
                If Not node Is Nothing AndAlso Not node.ParentNode Is Nothing Then
                    Return node.ParentNode.SelectSingleNode(valueFldName).InnerText
                Else
                    Return getDefaultSetting(name)
                End If

            Catch
                Return getDefaultSetting(name)
            End Try
        End SyncLock
    End Function

    Public Shared Sub setSetting(ByVal name As String, ByVal value As String, Optional ByVal saveupdates As Boolean = True)
        SyncLock _settingsDoc
            Try
                ' A name with no entry gets a new one through addSettings, which also handles
                ' saving; otherwise only the first matching entry is updated in place.
                If _settingsDoc.DocumentElement.SelectSingleNode(tblName & "/" & keyFldName & "[text()='" & name & "']") Is Nothing Then
                    addSettings(name, value, saveupdates)

                Else
                    Dim settingNode As XmlNode = _settingsDoc.DocumentElement.SelectSingleNode(tblName & "/" & keyFldName & "[text()='" & name & "']").ParentNode
                    settingNode.SelectSingleNode(valueFldName).InnerText = value

                    If saveupdates Then Save()
                End If

            Catch
                ' Any failure is swallowed, so the caller gets no sign that the value was not
                ' stored.
                Exit Sub
            End Try
        End SyncLock
    End Sub

    ''' <summary>
    ''' This reads back what addSettings stores from an array: the Value of every entry with this
    ''' name, in document order. No match gives an empty array, while Nothing comes back only on an
    ''' exception.
    ''' </summary>
    Public Shared Function getSettingsArray(ByVal name As String) As String()
        SyncLock _settingsDoc
            Try
                Dim nodes As XmlNodeList = _settingsDoc.DocumentElement.SelectNodes(tblName & "/" & keyFldName & "[text()='" & name & "']")
                Dim out As New ArrayList(nodes.Count)

                For Each node As XmlNode In nodes
                    out.Add(node.ParentNode.SelectSingleNode(valueFldName).InnerText)
                Next

                ' Passing the element type makes ToArray build a real String array, which the
                ' CType to String() needs.
                Return CType(out.ToArray(GetType(String)), String())

            Catch
                Return Nothing

            End Try
        End SyncLock
    End Function

    ''' <summary>
    ''' This reads the records stored by the NameValueCollection overload: each Settings/name
    ''' element becomes one row, and a column is added the first time a child element name appears.
    ''' For example, rows &lt;Site&gt;&lt;Url&gt;a&lt;/Url&gt;&lt;/Site&gt; and
    ''' &lt;Site&gt;&lt;Url&gt;b&lt;/Url&gt;&lt;Depth&gt;2&lt;/Depth&gt;&lt;/Site&gt; give columns
    ''' Url and Depth, and the first row's Depth is DBNull.
    ''' </summary>
    Public Shared Function getSettingsTable(ByVal name As String) As DataTable
        SyncLock _settingsDoc
            Try
                Dim nodes As XmlNodeList = _settingsDoc.DocumentElement.SelectNodes(tblName & "/" & name)
                Dim out As New DataTable(name)
                ' Loading mode suspends notifications and constraint checks while rows are filled.
                out.BeginLoadData()
                For Each Node As XmlNode In nodes
                    Dim r As DataRow = out.NewRow()
                    For Each cNode As XmlNode In Node
                        If Not out.Columns.Contains(cNode.Name) Then
                            out.Columns.Add(cNode.Name)
                        End If
                        r(cNode.Name) = cNode.InnerText
                    Next

                    out.Rows.Add(r)
                Next
                out.EndLoadData()
                ' AcceptChanges marks the filled rows as unchanged, so the returned table shows no
                ' pending additions.
                out.AcceptChanges()
                Return out
            Catch
                Return Nothing
            End Try
        End SyncLock
    End Function

    ''' <summary>
    ''' The entry is always appended, so calling this directly with an existing name creates a
    ''' duplicate that getSetting will not read.
    ''' </summary>
    Public Shared Sub addSettings(ByVal name As String, ByVal value As String, Optional ByVal saveupdates As Boolean = True)
        SyncLock _settingsDoc
            Try
                Dim tableNode As XmlNode = _settingsDoc.CreateNode(XmlNodeType.Element, tblName, "")
                Dim keyNode As XmlNode = _settingsDoc.CreateNode(XmlNodeType.Element, keyFldName, "")
                Dim valueNode As XmlNode = _settingsDoc.CreateNode(XmlNodeType.Element, valueFldName, "")

                keyNode.InnerText = name
                valueNode.InnerText = value

                tableNode.AppendChild(keyNode)
                tableNode.AppendChild(valueNode)

                _settingsDoc.DocumentElement.AppendChild(tableNode)
                If saveupdates Then Save()
            Catch
                Exit Sub
            End Try
        End SyncLock
    End Sub

    ''' <summary>
    ''' Stores one record as a Settings element that wraps an element named after name, with one
    ''' child element per collection key. The name and every key become element names, so an invalid
    ''' XML name makes CreateNode throw. Because the table node is attached only after all children
    ''' are built, such a failure leaves the document unchanged.
    ''' </summary>
    Public Shared Sub addSettings(ByVal name As String, ByVal values As NameValueCollection, Optional ByVal saveupdates As Boolean = True)
        SyncLock _settingsDoc
            Try
                Dim tableNode As XmlNode = _settingsDoc.CreateNode(XmlNodeType.Element, tblName, "")
                Dim rowNode As XmlNode = _settingsDoc.CreateNode(XmlNodeType.Element, name, "")

                For Each key As String In values.Keys
                    Dim valueNode As XmlNode = _settingsDoc.CreateNode(XmlNodeType.Element, key, "")

                    valueNode.InnerText = values.Item(key)
                    rowNode.AppendChild(valueNode)
                Next

                tableNode.AppendChild(rowNode)

                _settingsDoc.DocumentElement.AppendChild(tableNode)
                If saveupdates Then Save()
            Catch
                Exit Sub
            End Try
        End SyncLock
    End Sub

    ''' <summary>
    ''' Each value is added without saving and the file is written once at the end. Existing entries
    ''' are kept, so callers that want to replace a list clear it first. Each inner call takes the
    ''' lock on its own, so other threads can run between the additions.
    ''' </summary>
    Public Shared Sub addSettings(ByVal name As String, ByVal value As String(), Optional ByVal saveupdates As Boolean = True)
        For Each val As String In value
            addSettings(name, val, False)
        Next

        If saveupdates Then Save()
    End Sub

    ''' <summary>
    ''' An empty name empties the whole root. Otherwise both storage forms are removed:
    ''' Setting/Value entries whose key matches, and, for names without a space, records whose
    ''' element is named name. A name with a space cannot be an element name, so that second query
    ''' is skipped. The file is saved in both cases.
    ''' </summary>
    Public Shared Sub clearSettings(Optional ByVal name As String = "")
        SyncLock _settingsDoc
            Try
                If name = String.Empty Then
                    ' This finds the root only while it is named Grabber, which matches the file
                    ' that Load creates.
                    _settingsDoc.SelectSingleNode(dsName).RemoveAll()

                Else
                    ' The nodes are gathered first and removed afterwards, so the XmlNodeList
                    ' results are not changed while they are being walked.
                    Dim nodesToDelete As New Stack
                    Dim nodes As XmlNodeList = _settingsDoc.DocumentElement.SelectNodes(tblName & "/" & keyFldName & "[text()='" & name & "']")
                    For Each node As XmlNode In nodes
                        nodesToDelete.Push(node.ParentNode)
                    Next

                    If name.IndexOf(" ") < 0 Then
                        nodes = _settingsDoc.DocumentElement.SelectNodes(tblName & "/" & name)
                        For Each node As XmlNode In nodes
                            nodesToDelete.Push(node.ParentNode)
                        Next
                    End If

                    Dim root As XmlNode = _settingsDoc.SelectSingleNode(dsName)
                    While nodesToDelete.Count > 0
                        ' The root is the parent of every Settings element, so each collected node
                        ' can be removed from it directly.
                        root.RemoveChild(CType(nodesToDelete.Pop, XmlNode))
                    End While
                End If
                Save()

            Catch
                Exit Sub
            End Try
        End SyncLock

    End Sub

    ''' <summary>
    ''' The whole document is written each time. A failure is reported under the general policy and
    ''' shown to the user, not rethrown. SyncLock is re-entrant on one thread, so the locked members
    ''' above can call this safely.
    ''' </summary>
    Public Shared Sub Save()
        SyncLock _settingsDoc
            Try
                _settingsDoc.Save(FileName())

            Catch ex As Exception
                ' Handles the exception.
                HandleAppException(ex, EXC_GENERAL_POLICY)
                ShowRichException(ex)


            End Try

        End SyncLock
    End Sub

    Public Shared Sub Load()
        ' A missing file is first created with an empty root element, so the load below always has
        ' a document to read.
        If Not IO.File.Exists(FileName()) Then
            Dim stream As IO.StreamWriter = IO.File.CreateText(FileName())
            stream.WriteLine("<?xml version=""1.0"" standalone=""yes""?> <Grabber />")
            stream.Flush()
            stream.Close()
        End If

        ' Monitor.Enter and Exit take the same lock that SyncLock uses in the other members.
        Threading.Monitor.Enter(_settingsDoc)
        Try
            _settingsDoc.Load(FileName())

        Catch ex As Exception
            ' Handles the exception.
            HandleAppException(ex, EXC_GENERAL_POLICY)
            ShowRichException(ex)

        End Try
        Threading.Monitor.Exit(_settingsDoc)
    End Sub

    ''' <summary>
    ''' The shared constructor runs before any member of the class is first used, so settings are
    ''' loaded before they are first read. Setting XmlResolver to Nothing stops the loader from
    ''' fetching external resources that the file may reference.
    ''' </summary>
    Shared Sub New()
        _settingsDoc = New XmlDocument()
        _settingsDoc.XmlResolver = Nothing

        Load()
    End Sub

End Class
