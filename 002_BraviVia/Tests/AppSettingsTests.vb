Imports System.Collections.Specialized
Imports System.IO
Imports System.Xml
Imports BraviVia
Imports Xunit

''' <summary>
''' AppSettings keeps every entry in Grabber.xml in the application folder. All its tests sit in
''' this one class because the settings are shared by the whole process.
''' </summary>
Public Class AppSettingsTests

    ''' <summary>
    ''' AppFolder always ends with a directory separator, so the file name can be appended with
    ''' plain concatenation.
    ''' </summary>
    Private Shared ReadOnly SettingsFile As String = LANVAFENClassBase.AppFolder() & "Grabber.xml"

    <Fact>
    Public Sub SettingsArraysAndTablesAreKeptInGrabberXml()
        AppSettings.clearSettings()
        AppSettings.setSetting("Start Page", "first")
        ' Setting the same name a second time replaces the value instead of adding an entry, as
        ' the XPath count of one Settings node with "Start Page" checks below.
        AppSettings.setSetting("Start Page", "second")
        AppSettings.addSettings("Proxy", New String() {"10.0.0.1:80", "10.0.0.2:80"})
        Dim site As New NameValueCollection()
        site("name") = "Listing"
        site("url") = "http://localhost/list"
        AppSettings.addSettings("Site", site)
        Dim other As New NameValueCollection()
        other("name") = "Other"
        other("depth") = "2"
        ' Both collections land in one "Site" table whose columns span their keys, so row 0, which
        ' had no "depth", reads DBNull there.
        AppSettings.addSettings("Site", other)

        ' Read back from the file, not from memory.
        AppSettings.Load()
        Assert.Equal("second", AppSettings.getSetting("Start Page"))
        Assert.Equal(New String() {"10.0.0.1:80", "10.0.0.2:80"}, AppSettings.getSettingsArray("Proxy"))
        Dim table As DataTable = AppSettings.getSettingsTable("Site")
        Assert.Equal(2, table.Rows.Count)
        Assert.Equal("http://localhost/list", table.Rows(0)("url"))
        Assert.Equal(DBNull.Value, table.Rows(0)("depth"))
        Assert.Equal("2", table.Rows(1)("depth"))

        Dim doc As New XmlDocument()
        doc.Load(SettingsFile)
        Assert.Equal(1, doc.SelectNodes("Grabber/Settings[Setting='Start Page']").Count)

        ' Clearing a named group leaves the other settings in place, as the "Start Page" check
        ' after it confirms.
        AppSettings.clearSettings("Proxy")
        AppSettings.clearSettings("Site")
        Assert.Empty(AppSettings.getSettingsArray("Proxy"))
        Assert.Equal(0, AppSettings.getSettingsTable("Site").Rows.Count)
        Assert.Equal("second", AppSettings.getSetting("Start Page"))

        AppSettings.clearSettings()
        AppSettings.Load()
        Assert.Null(AppSettings.getSetting("Start Page"))
    End Sub

End Class
