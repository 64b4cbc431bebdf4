Imports System.ComponentModel
Imports System.Threading
Imports System.Windows.Forms
Imports TableProvider
Imports Xunit

''' <summary>
''' A DatasetTableProvider over a table of firms whose Country column comes from the parent
''' City table through the FirmCity relation.
''' </summary>
Public Class DatasetTableProviderTests

    Private ReadOnly firms As DataTable
    Private ReadOnly cities As DataTable
    Private ReadOnly provider As DatasetTableProvider
    ''' <summary>
    ''' Every ListChanged event the shared provider raises is collected here in order, for the
    ''' asserts on event types.
    ''' </summary>
    Private ReadOnly changes As New List(Of ListChangedEventArgs)

    Public Sub New()
        Dim ds As New DataSet()
        cities = ds.Tables.Add("City")
        cities.Columns.Add("Name")
        cities.Columns.Add("Country")
        firms = ds.Tables.Add("Firm")
        firms.Columns.Add("Name")
        firms.Columns.Add("Phone")
        firms.Columns.Add("City")
        ' The last argument turns constraints off, so a firm's City need not name an existing city
        ' row, as Hooli's Nowhere shows below.
        ds.Relations.Add("FirmCity", cities.Columns("Name"), firms.Columns("City"), False)
        cities.Rows.Add("Boston", "US")
        cities.Rows.Add("Lyon", "FR")
        firms.Rows.Add("Acme", "555-0100", "Boston")
        firms.Rows.Add("Globex", "555-0199", "Lyon")
        provider = New DatasetTableProvider(firms, False)
        ' Positions 0 to 2 read the firm's own fields Name, Phone and City, in that order.
        provider.AddSchemaItem(0, "Name", GetType(String))
        provider.AddSchemaItem(1, "Phone", GetType(String))
        provider.AddSchemaItem(2, "City", GetType(String))
        ' The fourth column reads field 1, Country, of the City row that FirmCity links to the
        ' firm.
        provider.AddSchemaItem("FirmCity", 1, "Country", GetType(String))
        AddHandler provider.ListChanged, Sub(sender, e) changes.Add(e)
    End Sub

    ''' <summary>
    ''' Joins a grid row's formatted cell texts with "|" so that a whole row can be compared as one
    ''' string.
    ''' </summary>
    Private Shared Function Cells(ByVal grid As DataGridView, ByVal row As Integer) As String
        Dim text As New List(Of String)
        For Each cell As DataGridViewCell In grid.Rows(row).Cells
            text.Add(CStr(cell.FormattedValue))
        Next
        Return String.Join("|", text)
    End Function

    <Fact>
    Public Sub BoundGridShowsRowsWithParentColumnsAndFollowsEdits()
        Using form As New Form(), grid As New DataGridView()
            grid.Dock = DockStyle.Fill
            form.Controls.Add(grid)
            grid.DataSource = provider
            form.Show()
            Application.DoEvents()
            ' The headers are the captions given to AddSchemaItem, not the descriptor names
            ' Column0 to Column3.
            Assert.Equal(New String() {"Name", "Phone", "City", "Country"}, grid.Columns.Cast(Of DataGridViewColumn).Select(Function(c) c.HeaderText).ToArray())
            Assert.Equal("Acme|555-0100|Boston|US", Cells(grid, 0))

            ' Add takes one value per schema column, the parent's Country included, and returns
            ' the new row's position: 2, after the two existing rows.
            Dim index As Integer = provider.Add(New Object() {"Initech", "555-0142", "Lyon", "FR"})
            ' SetValue replaces every value of the item at position 0.
            provider.SetValue(0, New Object() {"Acme Corp", "555-0101", "Lyon", "FR"})
            ' Lets the grid process the change notifications before its cells are read.
            Application.DoEvents()
            Assert.Equal(2, index)
            Assert.Equal("Initech|555-0142|Lyon|FR", Cells(grid, 2))
            Assert.Equal("Acme Corp|555-0101|Lyon|FR", Cells(grid, 0))

            ' An edit in the grid goes through the column descriptor into the table.
            grid.Rows(1).Cells(1).Value = "555-0000"
            ' Row 1's Phone changes in the DataTable itself because Phone is a column of the
            ' primary table.
            Assert.Equal("555-0000", firms.Rows(1)("Phone"))
        End Using
        ' Across the add, the SetValue and the grid edit, exactly these two events reach the
        ' handler, in this order.
        Assert.Equal(New ListChangedType() {ListChangedType.ItemAdded, ListChangedType.ItemChanged}, changes.Select(Function(c) c.ListChangedType).ToArray())
    End Sub

    <Fact>
    Public Sub ItemsCarryParentValuesAndDBNullWithoutAParent()
        ' Nowhere matches no city, which the relation allows because it has no constraints.
        firms.Rows.Add("Hooli", "555-0111", "Nowhere")
        ' Enumerating the provider yields its items, one for each table row.
        Dim items = provider.Cast(Of DSTableProviderItem)().ToList()
        Assert.Equal(3, items.Count)
        ' Globex is in Lyon, whose Country is FR.
        Assert.Equal("FR", items(1)(3))
        ' Hooli has no parent row, so its Country reads DBNull.
        Assert.Equal(DBNull.Value, items(2)(3))
        ' CopyTo fills the array from the given index on.
        Dim copies(3) As Object
        provider.CopyTo(copies, 1)
        ' Slot 0, before the start index, stays Nothing.
        Assert.Null(copies(0))
        ' Each slot receives the item's value array, not the item itself.
        Assert.Equal(New Object() {"Acme", "555-0100", "Boston", "US"}, copies(1))
        Assert.Equal(DBNull.Value, CType(copies(3), Object())(3))
    End Sub

    <Fact>
    Public Sub AddingAnUnknownParentValueAddsItsParentRow()
        ' Oslo is not in the city table, so the add creates an Oslo row with Country NO.
        provider.Add(New Object() {"Umbrella", "555-0123", "Oslo", "NO"})
        Assert.Equal(1, cities.Select("Country='NO'").Length)
        ' A known parent value adds no parent row.
        provider.Add(New Object() {"Vandelay", "555-0124", "Boston", "US"})
        ' Boston, Lyon and Oslo make three city rows.
        Assert.Equal(3, cities.Rows.Count)
    End Sub

    <Fact>
    Public Sub FindsRowsByTheirPrimaryValues()
        ' A firm with a null Name, at position 2.
        firms.Rows.Add(DBNull.Value, "555-0111", "Boston")
        Dim globex As Object() = {"Globex", "555-0199", "Lyon", "anything"}
        ' Matching ignores the parent's Country in the last slot, while a different Phone, as at
        ' the next Contains, makes it fail.
        Assert.True(provider.Contains(globex))
        Assert.Equal(1, provider.IndexOf(globex))
        Assert.Equal(1, provider.IndexOf(CType(provider.Item(1), DSTableProviderItem)))
        Assert.False(provider.Contains(New Object() {"Globex", "555-0000", "Lyon", "FR"}))
        ' A value that holds an apostrophe finds nothing and raises no error.
        Assert.Equal(-1, provider.IndexOf(New Object() {"It's", "", "", ""}))
        ' A null field matches a null value only.
        Assert.Equal(2, provider.IndexOf(New Object() {DBNull.Value, "555-0111", "Boston", ""}))
        Dim phone As PropertyDescriptor = provider.GetItemProperties(Nothing)(1)
        ' IBindingList.Find with the Phone descriptor gives the position of the row whose Phone
        ' equals the key, or -1 if there is none.
        Assert.Equal(1, CType(provider, IBindingList).Find(phone, "555-0199"))
        Assert.Equal(-1, CType(provider, IBindingList).Find(phone, "none"))
    End Sub

    <Fact>
    Public Sub SelectAndComputeApplyAFilter()
        ' Select gives a new provider that holds only the rows the filter expression keeps.
        Dim lyon As ITableProvider = provider.Select("City='Lyon'")
        Assert.Equal(1, lyon.Count)
        Assert.Equal("Globex", CType(lyon.Item(0), DSTableProviderItem)(0))
        ' Compute runs over all rows with an empty filter and counts two names.
        Assert.Equal(2, CInt(CType(provider, ITableProvider).Compute("count(Name)", "")))
    End Sub

    <Fact>
    Public Sub SortingOrdersTheViewAndRaisesSortChanged()
        Dim sorts As Integer = 0
        AddHandler provider.SortChanged, Sub() sorts += 1
        Dim bindingList As IBindingList = provider
        ' Sorting by the Name descriptor stores the sort as the column's name followed by its
        ' direction.
        bindingList.ApplySort(provider.GetItemProperties(Nothing)(0), ListSortDirection.Descending)
        Assert.Equal("Name DESC", provider.Sort)
        Assert.Equal(ListSortDirection.Descending, bindingList.SortDirection)
        Assert.Equal("Name", bindingList.SortProperty.DisplayName)
        ' A descending sort by name puts Globex before Acme.
        Assert.Equal("Globex", CType(provider.Item(0), DSTableProviderItem)(0))
        ' Compare follows the current sort order, so the first item compares below the second.
        Assert.True(CType(provider, IComparer).Compare(provider.Item(0), provider.Item(1)) < 0)
        ' A sort on a column outside the schema is ignored.
        provider.Sort = "Missing"
        ' The rejected sort leaves the previous one in place.
        Assert.Equal("Name DESC", provider.Sort)
        ' SortChanged was raised once for the ApplySort and once for the ignored assignment.
        Assert.Equal(2, sorts)
        ' A column name may hold the letters of ASC or DESC.
        Dim notes As New DataTable()
        notes.Columns.Add("DESCRIPTION")
        notes.Rows.Add("b")
        notes.Rows.Add("c")
        notes.Rows.Add("a")
        Using byDescription As New DatasetTableProvider(notes, False)
            byDescription.AddSchemaItem(0, "DESCRIPTION", GetType(String))
            ' DESCRIPTION starts with DESC, yet the sort is still read as that column, descending.
            byDescription.Sort = "DESCRIPTION DESC"
            ' Sorting b, c and a in descending order puts c first.
            Assert.Equal("c", CType(byDescription.Item(0), DSTableProviderItem)(0))
        End Using
    End Sub

    <Fact>
    Public Sub RemovingRowsRaisesListChanged()
        ' Values that match no row remove nothing.
        provider.Remove(New Object() {"Nobody", "", "", ""})
        Assert.Equal(2, provider.Count)
        provider.Remove(provider.Item(0))
        ' Position 5 does not exist, and the call throws nothing.
        provider.RemoveAt(5)
        provider.Remove(New Object() {"Globex", "555-0199", "Lyon", "FR"})
        Assert.Equal(0, provider.Count)
        ' Four remove calls, of which only two remove a row, give exactly these two events.
        Assert.Equal(New ListChangedType() {ListChangedType.Reset, ListChangedType.ItemDeleted}, changes.Select(Function(c) c.ListChangedType).ToArray())
    End Sub

    <Fact>
    Public Sub AddNewAppliesColumnDefaults()
        CType(provider.GetItemProperties(Nothing)(1), TableProviderPropertyDescriptor).DefaultValue = "unknown"
        ' AddNew adds a row that takes each column's default, as the Phone value shows.
        Dim item As DSTableProviderItem = CType(CType(provider, IBindingList).AddNew(), DSTableProviderItem)
        Assert.Equal("unknown", item.BaseRow("Phone"))
        Assert.Equal(3, provider.Count)
        ' The list can grow, so IsFixedSize is False.
        Assert.False(provider.IsFixedSize)
        ' With AllowEdit2 turned off, AddNew throws InvalidOperationException.
        provider.AllowEdit2 = False
        Assert.Throws(Of InvalidOperationException)(Function() CType(provider, IBindingList).AddNew())
    End Sub

    <Fact>
    Public Sub ValueChangesAreReportedAsColumnChanging()
        ' This provider uses the one-argument constructor and raises ColumnChanging when a field
        ' of one of its schema columns changes.
        Dim rethrowing As New DatasetTableProvider(firms)
        rethrowing.AddSchemaItem(0, "Name", GetType(String))
        rethrowing.AddSchemaItem(1, "Phone", GetType(String))
        Dim column As TableProviderPropertyDescriptor = Nothing
        ' The handler receives the proposed value by reference and may replace it.
        AddHandler rethrowing.ColumnChanging, Sub(c, row, ByRef proposed)
                                                  column = c
                                                  proposed = "555-9999"
                                              End Sub
        ' A direct edit of the table, not made through the provider, still reaches the handler.
        firms.Rows(0)("Phone") = "555-1234"
        Assert.Equal("Phone", column.DisplayName)
        ' The table stores the value the handler put in its place.
        Assert.Equal("555-9999", firms.Rows(0)("Phone"))
        rethrowing.Dispose()
    End Sub

    <Fact>
    Public Sub AProviderInAUsingBlockStopsFollowingItsTableAtItsEnd()
        Dim seen As Integer = 0
        Using listening As New DatasetTableProvider(firms)
            AddHandler listening.ListChanged, Sub(sender, e) seen += 1
            ' Adding a row straight to the table raises ListChanged on the provider.
            firms.Rows.Add("Initech", "555-0142", "Lyon")
            Assert.True(seen > 0)
            ' A new column gives a new view 20 ms later, whose changes are passed on as well.
            firms.Columns.Add("Email")
            ' 500 ms is well past the 20 ms the new view needs.
            Thread.Sleep(500)
            seen = 0
            firms.Rows.Add("Vandelay", "555-0124", "Boston")
            Assert.True(seen > 0)
            seen = 0
        End Using
        ' After disposal, changes to the table no longer reach the handler, so seen stays 0.
        firms.Rows.Add("Hooli", "555-0111", "Boston")
        Assert.Equal(0, seen)
    End Sub

    <Fact>
    Public Sub ChangingTheColumnsGivesANewView()
        ' A sort is set before the column change.
        provider.Sort = "Name DESC"
        Dim reset As New ManualResetEvent(False)
        ' The Reset comes after a delay, so the handler signals an event the test can wait on for
        ' up to 5 seconds.
        AddHandler provider.ListChanged, Sub(sender, e) If e.ListChangedType = ListChangedType.Reset Then reset.Set()
        firms.Columns.Add("Email")
        Assert.True(reset.WaitOne(5000))
        ' The new view has no sort.
        Assert.Equal("", provider.Sort)
        ' Both rows remain in the new view.
        Assert.Equal(2, provider.Count)
    End Sub

End Class
