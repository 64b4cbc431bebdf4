Imports System.Data.Common
Imports System.IO
Imports System.Threading
Imports System.Windows.Forms
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports TableProvider
Imports Xunit

''' <summary>
''' A DatabaseTableProvider over a SQLite table of 300 firms, each with a detail row in the
''' related FirmDetail table.
''' </summary>
Public Class DatabaseTableProviderTests
    Implements IDisposable

    ''' <summary>
    ''' Each test instance gets its own database file in the temp folder, named by a fresh Guid,
    ''' because xUnit builds a new instance of the class for every test and calls Dispose after it.
    ''' </summary>
    Private ReadOnly file As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString() & ".db")
    Private ReadOnly db As Database
    Private ReadOnly provider As DatabaseTableProvider

    Public Sub New()
        ' GetFactory throws unless a provider registered under the invariant name Mono.Data.Sqlite
        ' is configured for the process.
        Dim factory As DbProviderFactory = DbProviderFactories.GetFactory("Mono.Data.Sqlite")
        db = New Database("Data Source=" & file, factory)
        Using connection As DbConnection = db.CreateConnection()
            connection.Open()
            Dim command As DbCommand = connection.CreateCommand()
            ' Both tables are keyed by Id and are filled with the same ids, so firm i's detail row
            ' also has Id i.
            command.CommandText = "CREATE TABLE Firm (Id INT PRIMARY KEY, Name TEXT); CREATE TABLE FirmDetail (Id INT PRIMARY KEY, Country TEXT)"
            command.ExecuteNonQuery()
            ' One transaction holds all 600 inserts, two per loop pass, and is committed once
            ' after the loop.
            command.Transaction = connection.BeginTransaction()
            command.CommandText = "INSERT INTO Firm VALUES (@id, @name); INSERT INTO FirmDetail VALUES (@id, @country)"
            ' The three parameters are created once and reused; each loop pass only sets their
            ' values before running both inserts.
            Dim id As DbParameter = command.CreateParameter() : id.ParameterName = "@id" : command.Parameters.Add(id)
            Dim name As DbParameter = command.CreateParameter() : name.ParameterName = "@name" : command.Parameters.Add(name)
            Dim country As DbParameter = command.CreateParameter() : country.ParameterName = "@country" : command.Parameters.Add(country)
            For i As Integer = 0 To 299
                id.Value = i
                name.Value = "Firm " & i
                ' Even ids get US and odd ids get FR, so firm 251 reads FR below.
                country.Value = If(i Mod 2 = 0, "US", "FR")
                command.ExecuteNonQuery()
            Next
            command.Transaction.Commit()
        End Using
        provider = NewProvider()
    End Sub

    Private Function NewProvider() As DatabaseTableProvider
        ' The key column is Id, and the third column is read from the FirmDetail table instead of
        ' Firm; all three columns are marked read-only.
        Dim result As New DatabaseTableProvider(db, "Firm", New String() {"Id"}, New TableProviderPropertyDescriptor() {
            New TableProviderPropertyDescriptor("", 0, 0, "Id", GetType(Integer), True),
            New TableProviderPropertyDescriptor("", 0, 1, "Name", GetType(String), True),
            New TableProviderPropertyDescriptor("FirmDetail", 0, 2, "Country", GetType(String), True)})
        ' Each fetch reads a block of 50 rows, and the cached row counts asserted below follow
        ' from this size.
        result.CacheChangeSize = 50
        Return result
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The provider is disposed before its database file is deleted.
        provider.Dispose()
        IO.File.Delete(file)
    End Sub

    <Fact>
    Public Sub RowsAndParentColumnsAreReadInCachedBlocks()
        ' The count covers all 300 rows, although the cache holds only one block of them
        ' afterwards.
        Assert.Equal(300, provider.Count)
        Dim item As DBTableProviderItem = CType(provider.Item(251), DBTableProviderItem)
        Assert.Equal(New Object() {251, "Firm 251", "FR"}, item.values)
        ' Only the block around 251 was fetched.
        Dim cached As DataTable = provider.cache.Tables("Firm")
        Assert.Equal(50, cached.Rows.Count)
        ' The block starts at 226 and holds positions 226 to 275, which puts 251 in its middle
        ' (251 − 25 = 226).
        Assert.Equal(226, cached.Compute("min(I_N_D)", ""))
        ' The parent row is cached too, and a row outside the block fetches another block.
        Assert.Equal(1, provider.cache.Tables("FirmDetail").Rows.Count)
        ' Descriptor 1 is Name, and its GetValue reads values(1) of the item at position 10, which
        ' lies outside the first block.
        Assert.Equal("Firm 10", provider.GetItemProperties(Nothing)(1).GetValue(provider.Item(10)))
        ' The second block is added to the first, so the table now holds 2 × 50 rows.
        Assert.Equal(100, cached.Rows.Count)
        ' The provider is read-only: Clear deletes nothing, and the table is still counted.
        provider.Clear()
        Assert.Equal(300, provider.Count)
    End Sub

    <Fact>
    Public Sub APositionPastTheEndIsEmptyAndAFailedFetchIsReported()
        ' Positions run from 0 to 299, so 300 is one past the end, and its Name reads DBNull.
        Assert.Equal(DBNull.Value, CType(provider.Item(300), DBTableProviderItem)(1))
        ' The empty row keeps its position when the next block is fetched.
        Assert.Equal("Firm 0", CType(provider.Item(0), DBTableProviderItem)(1))
        ' No table named Missing exists, so the first fetch fails at the database.
        Dim missing As New DatabaseTableProvider(db, "Missing", New String() {"Id"}, New TableProviderPropertyDescriptor() {
            New TableProviderPropertyDescriptor("", 0, 0, "Id", GetType(Integer), True)})
        Dim thrown As Exception = Nothing
        Try
            ' The read sits inside Try so that the provider is disposed whether or not the fetch
            ' throws.
            Dim value As Object = CType(missing.Item(0), DBTableProviderItem)(0)
        Catch ex As Exception
            thrown = ex
        Finally
            missing.Dispose()
        End Try
        ' The failure reaches the caller as a DbException raised while the item is read.
        Assert.IsAssignableFrom(Of DbException)(thrown)
    End Sub

    <Fact>
    Public Sub ParentRowsAreFoundByALongKey()
        Using connection As DbConnection = db.CreateConnection()
            connection.Open()
            Dim command As DbCommand = connection.CreateCommand()
            ' Both keys exceed Int32.MaxValue (2,147,483,647), so they fit only a 64-bit column.
            command.CommandText = "CREATE TABLE Shop (Id BIGINT PRIMARY KEY, Name TEXT); CREATE TABLE ShopDetail (Id BIGINT PRIMARY KEY, Country TEXT);" &
                " INSERT INTO Shop VALUES (5000000001, 'Corner Shop'), (5000000002, 'Bay Mart'); INSERT INTO ShopDetail VALUES (5000000001, 'CA'), (5000000002, 'US')"
            command.ExecuteNonQuery()
        End Using
        Dim shops As New DatabaseTableProvider(db, "Shop", New String() {"Id"}, New TableProviderPropertyDescriptor() {
            New TableProviderPropertyDescriptor("", 0, 0, "Id", GetType(Long), True),
            New TableProviderPropertyDescriptor("", 0, 1, "Name", GetType(String), True),
            New TableProviderPropertyDescriptor("ShopDetail", 0, 2, "Country", GetType(String), True)})
        Try
            ' Position 1 is the second shop inserted, 5000000002, whose ShopDetail row gives US;
            ' the L suffix makes the expected key a Long.
            Assert.Equal(New Object() {5000000002L, "Bay Mart", "US"}, CType(shops.Item(1), DBTableProviderItem).values)
        Finally
            shops.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub CacheCleaningTrimsTheOldestBlocks()
        ' At most 60 rows may stay cached, and this is checked every 50 ms.
        provider.CacheMaximumSize = 60
        provider.CacheRefreshIntervalInMiliSeconds = 50
        ' Three positions 50 apart fetch three blocks, up to 150 rows, well over the 60 allowed.
        For Each index As Integer In New Integer() {25, 75, 125}
            Dim value As Object = CType(provider.Item(index), DBTableProviderItem).values
        Next
        Dim cached As DataTable = provider.cache.Tables("Firm")
        Dim deadline As Date = Now.AddSeconds(5)
        ' Cleaning runs on its own schedule, so the test polls every 50 ms for up to 5 seconds
        ' instead of asserting at once.
        While cached.Rows.Count > 60 AndAlso Now < deadline
            Thread.Sleep(50)
        End While
        Assert.True(cached.Rows.Count <= 60)
        ' Trimmed rows are fetched again when asked for.
        Assert.Equal("Firm 0", CType(provider.Item(0), DBTableProviderItem)(1))
    End Sub

    <Fact>
    Public Sub RowsAreReadWhileTheCacheIsCleaned()
        ' New providers, whose first blocks are read while their cleaning pass runs every
        ' millisecond.
        For round As Integer = 1 To 30
            Dim reader As DatabaseTableProvider = NewProvider()
            reader.CacheMaximumSize = 60
            ' A 1 ms interval keeps a cleaning pass running next to nearly every read, and a limit
            ' of 60 leaves room for barely more than one block of 50.
            reader.CacheRefreshIntervalInMiliSeconds = 1
            Try
                For index As Integer = 0 To 299
                    ' Every position must still give its own firm name, so a cleaning pass may
                    ' never leave a wrong or missing row under a read.
                    Assert.Equal("Firm " & index, CType(reader.Item(index), DBTableProviderItem).values(1))
                Next
            Finally
                ' Disposing in Finally stops each round's provider even when an assert fails.
                reader.Dispose()
            End Try
        Next
    End Sub

    <Fact>
    Public Sub ABoundGridShowsTheRows()
        Using form As New Form(), grid As New DataGridView()
            ' The provider is read-only, so the grid offers no new row.
            form.Controls.Add(grid)
            ' The provider itself is the data source, and the grid builds its columns from the
            ' provider's descriptors.
            grid.DataSource = provider
            form.Show()
            ' DoEvents lets the shown form handle its pending messages so the grid has created its
            ' rows before the asserts.
            Application.DoEvents()
            ' The grid shows exactly 300 rows, with no extra row.
            Assert.Equal(300, grid.RowCount)
            Assert.Equal("Firm 251", grid.Rows(251).Cells(1).FormattedValue)
            Assert.Equal("FR", grid.Rows(251).Cells(2).FormattedValue)
        End Using
    End Sub

End Class
