Imports System.Data.Common
Imports System.Threading
Imports Microsoft.Practices.EnterpriseLibrary.Data

''' <summary>
''' A view of one row by its position in the provider's list. It stores only the position and
''' the owner. Every read goes back through getDataRow, so a row dropped by cache cleaning is
''' fetched again on the next access.
''' </summary>
Public Class DBTableRow
    Implements ITableProviderRow

    Private rowIndex As Integer
    Private parentObject As DatabaseTableProvider

    Sub BeginEdit() Implements ITableProviderRow.BeginEdit
    End Sub

    Sub CancelEdit() Implements ITableProviderRow.CancelEdit
    End Sub

    Sub EndEdit() Implements ITableProviderRow.EndEdit
    End Sub

    '        AcceptChanges()
    Public Sub AcceptChanges() Implements ITableProviderRow.AcceptChanges
    End Sub

    '        Delete()
    Public Sub Delete() Implements ITableProviderRow.Delete
    End Sub

    '       Item(Integer)
    Public Property Item(ByVal index As Integer) As Object Implements ITableProviderRow.Item
        Get
            ' Resolving the row can run a database query that fetches a block of rows around
            ' rowIndex.
            Return parentObject.getDataRow(rowIndex).Item(index)
        End Get
        Set(ByVal Value As Object)
        End Set
    End Property

#Region "Row relation methods"
    '       GetParentRow(String)
    Public Function GetParentRow(ByVal TableName As String) As System.Data.DataRow Implements ITableProviderRow.GetParentRow
        ' Builds a filter from this row's primary key values. It looks in the cached related
        ' table first, and only queries the database on a miss.
        Dim row As System.Data.DataRow = parentObject.getDataRow(rowIndex)
        Dim filter As String = ""
        Dim rows() As System.Data.DataRow
        Dim field As String
        Dim fieldstring As String
        Dim column As System.Data.DataColumn
        ' A null key value means there is no parent, so Nothing is returned. Key columns of
        ' other types than text, numbers and GUIDs add no condition.
        For Each field In CType(parentObject.GetSchema, DBTableProviderShema).PrimaryKey
            If row.IsNull(field) Then
                Return Nothing
            End If
            ' While the cached related table is empty its key column takes the type of this
            ' key, so that its index and the filter below compare alike.
            If parentObject.cache.Tables(TableName).Rows.Count = 0 Then parentObject.cache.Tables(TableName).Columns(field).DataType = row.Table.Columns(field).DataType
            Select Case row.Table.Columns(field).DataType.Name
                Case "String", "Guid"
                    ' Single quotes are doubled so the value stays inside the literal. For
                    ' example, it's becomes 'it''s'.
                    filter = filter & field & "='" & row.Item(field).ToString.Replace("'", "''") & "' AND "
                Case "Integer", "Int16", "Int32", "Int64", "Byte", "Decimal", "Single", "Double"
                    ' Numbers are written with the invariant decimal point, as both syntaxes read them.
                    filter = filter & field & "=" & Convert.ToString(row.Item(field), Globalization.CultureInfo.InvariantCulture) & " AND "
            End Select
        Next
        ' Removes the trailing " AND " (5 characters), so "A=1 AND B='x' AND " becomes "A=1
        ' AND B='x'". At least one key column must have produced a condition, or the string is
        ' too short for Substring.
        filter = filter.Substring(0, filter.Length - 5)
        ' The same filter text serves as a DataTable.Select expression here and as the SQL
        ' WHERE clause below, so it must stay valid in both syntaxes.
        rows = parentObject.cache.Tables(TableName).Select(filter)
        If rows.Length = 0 Then
            fieldstring = String.Empty
            Dim myColumn As System.Data.DataColumn
            ' The columns queried are exactly the columns of the cached related table: the key
            ' names plus the display names added in the constructor.
            For Each myColumn In parentObject.cache.Tables(TableName).Columns
                fieldstring = fieldstring & myColumn.ColumnName & ", "
            Next
            ' Removes the trailing ", ".
            fieldstring = fieldstring.Substring(0, fieldstring.Length - 2)
            With parentObject.Database.GetSqlStringCommand("SELECT " & fieldstring & " FROM " & TableName & " WHERE " & filter)
                .Connection = parentObject.Connection
                ' The provider's shared connection is opened on demand and left open for later
                ' calls. Dispose closes it.
                If parentObject.Connection.State = ConnectionState.Closed Then parentObject.Connection.Open()

                ' SingleRow means only the first matching record is read.
                Dim reader As System.Data.IDataReader = .ExecuteReader(System.Data.CommandBehavior.SingleRow)
                Dim theRow As System.Data.DataRow = parentObject.cache.Tables(TableName).NewRow
                If reader.Read Then
                    For Each column In parentObject.cache.Tables(TableName).Columns
                        ' Values are copied by column name. The database table must have
                        ' columns with the same names as the cache table.
                        theRow.Item(column.ColumnName) = reader(column.ColumnName)
                    Next
                    ' Caching the fetched row lets the next lookup for the same key be
                    ' answered by Select without a query.
                    parentObject.cache.Tables(TableName).Rows.Add(theRow)
                    reader.Close()
                    reader.Dispose()
                    Return theRow
                Else
                    reader.Close()
                    reader.Dispose()
                    Return Nothing
                End If

            End With

        Else
            Return rows(0)
        End If

    End Function
#End Region

    Public Sub New(ByVal indexOfRow As Integer, ByVal parent As DatabaseTableProvider)
        parentObject = parent
        rowIndex = indexOfRow
    End Sub

End Class

''' -----------------------------------------------------------------------------
''' Project	 : TableProvider
''' Class	 : DBTableProviderShema
''' 
''' -----------------------------------------------------------------------------
''' <summary>
''' The definition of a DBTableProvider table
''' </summary>
''' <remarks>
''' This class define all the DBTableProvider table's schema
''' </remarks>
''' -----------------------------------------------------------------------------
Public Class DBTableProviderShema
    Inherits TableProviderShema

    Private _database As Microsoft.Practices.EnterpriseLibrary.Data.Database
    Private _primaryTable As String
    ''' <summary>
    ''' The key names are used in array order when a filter is built.
    ''' </summary>
    Private _primaryKey() As String 'We are allowing for composite keys

    ''' -----------------------------------------------------------------------------
    ''' Property	: DBTableProviderShema.getDatabase
    ''' <summary>
    ''' Gets or sets the database used by this table provider
    ''' </summary>
    ''' 
    ''' <value> 
    ''' the database
    ''' </value>
    ''' -----------------------------------------------------------------------------
    Public Property Database() As Microsoft.Practices.EnterpriseLibrary.Data.Database
        Get
            Return _database
        End Get
        Set(ByVal Value As Microsoft.Practices.EnterpriseLibrary.Data.Database)
            _database = Value
        End Set
    End Property

    ''' -----------------------------------------------------------------------------
    ''' Property	: DBTableProviderShema.getPrimaryKey
    ''' <summary>
    ''' Gets or sets the Primary Key for this table
    ''' </summary>
    ''' 
    ''' <value> 
    ''' the primary key for the table
    ''' </value>
    ''' -----------------------------------------------------------------------------
    Public Property PrimaryKey() As String()
        Get
            Return _primaryKey
        End Get
        Set(ByVal Value As String())
            _primaryKey = Value
        End Set
    End Property

    ''' -----------------------------------------------------------------------------
    ''' Property	: DBTableProviderShema.getPrimaryTableName
    ''' <summary>
    ''' Gets or sets the name of the table used to store the items
    ''' </summary>
    ''' 
    ''' <value> 
    ''' the name of the table
    ''' </value>
    ''' -----------------------------------------------------------------------------
    Public Property PrimaryTableName() As String
        Get
            Return _primaryTable
        End Get
        Set(ByVal Value As String)
            _primaryTable = Value
        End Set
    End Property

    ''' -----------------------------------------------------------------------------
    ''' Function	: DBTableProviderShema.New
    ''' <summary>
    ''' The default constructor for the DBTableProviderShema.
    ''' </summary>
    ''' 
    ''' <param name="db"> 
    ''' The DataBase used
    ''' </param>
    ''' <param name="primaryTableName"> 
    ''' The table name
    ''' </param>
    ''' <param name="primaryKey"> 
    ''' The table primary key
    ''' </param>
    ''' -----------------------------------------------------------------------------
    Public Sub New(ByVal db As Microsoft.Practices.EnterpriseLibrary.Data.Database, _
    ByVal primaryTableName As String, ByVal primaryKey() As String)
        _database = db
        _primaryTable = primaryTableName
        _primaryKey = primaryKey
    End Sub

End Class

''' -----------------------------------------------------------------------------
''' Project	 : TableProvider
''' Class	 : DatabaseTableProvider
''' 
''' -----------------------------------------------------------------------------
''' <summary>
''' This class represents a TableProvider build from a Database Table
''' </summary>
''' <remarks>
''' This class doesnt implement sorting
''' This class won't insert  or modify
''' </remarks>
''' -----------------------------------------------------------------------------
Public Class DatabaseTableProvider
    Implements ITableProvider

    Private db As Microsoft.Practices.EnterpriseLibrary.Data.Database
    ''' <summary>
    ''' Holds the loaded blocks of the primary table, plus one table per relation. DBTableRow
    ''' reads it directly.
    ''' </summary>
    Public cache As New DataSet

    Private adapter As DbDataAdapter
    Private schema As DBTableProviderShema

    ''' <summary>
    ''' A helper column added to the cached primary table. It holds each row's position in the
    ''' list. The Select filters below find rows by it, so the name must not clash with a real
    ''' column.
    ''' </summary>
    Private Const IndexColumnName As String = "I_N_D"
    ''' <summary>
    ''' A helper column holding the time a row was loaded. The expiry pass of CleanCache
    ''' compares against it.
    ''' </summary>
    Private Const TimeStampColumnName As String = "T_S_P"

    Private Const NotImplementedMessage As String = "Not Implemented"
    ''' <summary>
    ''' With these defaults: 500 rows are fetched per query. Cleaning starts above 8000 cached
    ''' rows, and the cache is checked every 3000 ms. Rows older than 20 seconds are eligible
    ''' for removal.
    ''' </summary>
    Private _cacheChangeSize As Integer = 500
    Private _maxCacheSize As Integer = 8000
    Private _cacheRefreshInterval As Integer = 3000
    Private _cacheExpirationTimeInSeconds As Integer = 20

    Private cacheCleaningThread As Thread

    Event SortChanged() Implements ITableProvider.SortChanged

    Event ColumnChanging(ByVal column As TableProviderPropertyDescriptor, ByVal row As ITableProviderItem, ByRef proposedValue As Object) Implements ITableProvider.ColumnChanging

    Private myConnection As DbConnection
    Private countCommand As DbCommand
    Public Sub CopyTo(ByVal array As System.Array, ByVal index As Integer) Implements System.Collections.ICollection.CopyTo
    End Sub

    ''' <summary>
    ''' Created lazily from Database and reused by every query. It is closed only in Dispose.
    ''' </summary>
    Public ReadOnly Property Connection() As DbConnection
        Get
            If myConnection Is Nothing Then
                myConnection = Database.CreateConnection()
            End If
            Return myConnection
        End Get
    End Property
    ''' <summary>
    ''' Runs SELECT count(*) on every call rather than counting cached rows. The adapter lock
    ''' serializes this call with block fetches on the shared connection.
    ''' </summary>
    Public ReadOnly Property Count() As Integer Implements System.Collections.ICollection.Count
        Get
            Monitor.Enter(adapter)
            Dim total As Integer = CInt(db.ExecuteScalar(countCommand))
            Monitor.Exit(adapter)
            Return total
        End Get
    End Property

    Public ReadOnly Property IsSynchronized() As Boolean Implements System.Collections.ICollection.IsSynchronized
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' The same object that FillCache, Count and Clear lock on. A caller holding SyncRoot
    ''' therefore blocks fetches.
    ''' </summary>
    Public ReadOnly Property SyncRoot() As Object Implements System.Collections.ICollection.SyncRoot
        Get
            Return adapter
        End Get
    End Property

    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare

        Throw New InvalidOperationException(NotImplementedMessage)
    End Function

    Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        Return New TableProviderEnumerator(Me)
    End Function

#Region "IList Members"
    '       Add(Object)
    Public Function Add(ByVal value As Object) As Integer Implements System.Collections.IList.Add
        Return 0
    End Function 'Add
    '       Clear()
    Public Sub Clear() Implements System.Collections.IList.Clear
        Monitor.Enter(adapter)
        ' The provider is read-only and sets no delete command, so then nothing is deleted.
        If Not adapter.DeleteCommand Is Nothing Then adapter.DeleteCommand.ExecuteNonQuery()
        Monitor.Exit(adapter)
    End Sub 'Clear
    '       Contains(Object)
    Public Function Contains(ByVal value As Object) As Boolean Implements System.Collections.IList.Contains
        Return False
    End Function 'Contains
    '       IndexOf(Object)
    Public Function IndexOf(ByVal value As Object) As Integer Implements System.Collections.IList.IndexOf
        Return 0
    End Function 'IndexOf
    '       Insert(Integer, Object)
    Public Sub Insert(ByVal index As Integer, ByVal value As Object) Implements System.Collections.IList.Insert
    End Sub 'Insert
#End Region

#Region "IList Readonly Members"
    '       getFixedSize()
    Public ReadOnly Property IsFixedSize() As Boolean Implements System.Collections.IList.IsFixedSize
        Get
            Return False
        End Get
    End Property
    '       getReadOnly()
    Public ReadOnly Property IsReadOnly() As Boolean Implements System.Collections.IList.IsReadOnly
        Get
            Return True
        End Get
    End Property
#End Region

#Region "IList Item members"
    '       Item(Integer)
    Public Property Item(ByVal index As Integer) As Object Implements System.Collections.IList.Item
        Get
            ' Negative positions yield Nothing. No upper bound is checked here.
            If index < 0 Then
                Return Nothing
            End If
            ' No data is read until a value is requested. A new wrapper is built on every
            ' call, so two reads of the same index return different objects.
            Return New DBTableProviderItem(Me, New DBTableRow(index, Me), index)
        End Get
        Set(ByVal Value As Object)
        End Set
    End Property
#End Region

#Region "IList Remove members"
    '       Remove(Object)
    Public Sub Remove(ByVal value As Object) Implements System.Collections.IList.Remove
    End Sub
    '       RemoveAt(Integer)
    Public Sub RemoveAt(ByVal index As Integer) Implements System.Collections.IList.RemoveAt
    End Sub
#End Region

    '       AddIndex(PropertyDescriptor)
    Public Sub AddIndex(ByVal [property] As System.ComponentModel.PropertyDescriptor) Implements System.ComponentModel.IBindingList.AddIndex
    End Sub 'AddIndex
    '       AddNew()
    Public Function AddNew() As Object Implements System.ComponentModel.IBindingList.AddNew
        Return Nothing
    End Function 'AddNew

#Region "IBindindList Get/Set"
    '       getAllowEdit()
    Public ReadOnly Property AllowEdit() As Boolean Implements System.ComponentModel.IBindingList.AllowEdit
        Get
            Return Not IsReadOnly
        End Get
    End Property
    Property AllowEdit2() As Boolean
        Set(ByVal Value As Boolean)
        End Set
        Get
            Return Not IsReadOnly
        End Get
    End Property
    '       getAllowNew()
    Public ReadOnly Property AllowNew() As Boolean Implements System.ComponentModel.IBindingList.AllowNew
        Get
            Return Not IsReadOnly
        End Get
    End Property
    '       getAllowRemove()
    Public ReadOnly Property AllowRemove() As Boolean Implements System.ComponentModel.IBindingList.AllowRemove
        Get
            Return Not IsReadOnly
        End Get
    End Property
#End Region

    '       ApplySort(PropertyDescriptor, ListSortDirection)
    Public Sub ApplySort(ByVal [property] As System.ComponentModel.PropertyDescriptor, ByVal direction As System.ComponentModel.ListSortDirection) Implements System.ComponentModel.IBindingList.ApplySort
        Throw New InvalidOperationException(NotImplementedMessage)
    End Sub 'ApplySort
    '       Find(PropertyDescriptor, Object)
    Public Function Find(ByVal [property] As System.ComponentModel.PropertyDescriptor, ByVal key As Object) As Integer Implements System.ComponentModel.IBindingList.Find
        Throw New InvalidOperationException(NotImplementedMessage)
    End Function 'Find
    '       Select(String) 
    Public Function [Select](ByVal filter As String) As ITableProvider Implements ITableProvider.Select
        Throw New InvalidOperationException(NotImplementedMessage)
    End Function 'Select()

    Private Function Compute(ByVal expression As String, ByVal filter As String) As Object Implements ITableProvider.Compute
        Throw New InvalidOperationException(NotImplementedMessage)
    End Function

    Public ReadOnly Property IsSorted() As Boolean Implements System.ComponentModel.IBindingList.IsSorted
        Get
            Return False
        End Get
    End Property

    Public Event ListChanged As System.ComponentModel.ListChangedEventHandler Implements System.ComponentModel.IBindingList.ListChanged

    '       RemoveIndex(PropertyDescriptor)
    Public Sub RemoveIndex(ByVal [property] As System.ComponentModel.PropertyDescriptor) Implements System.ComponentModel.IBindingList.RemoveIndex
    End Sub 'RemoveIndex
    '       RemoveSort()
    Public Sub RemoveSort() Implements System.ComponentModel.IBindingList.RemoveSort
        Throw New InvalidOperationException(NotImplementedMessage)
    End Sub 'RemoveSort

    '       getSortDirection()
    Public ReadOnly Property SortDirection() As System.ComponentModel.ListSortDirection Implements System.ComponentModel.IBindingList.SortDirection
        Get
            Throw New InvalidOperationException(NotImplementedMessage)
        End Get
    End Property
    '       getSortProperty()
    Public ReadOnly Property SortProperty() As System.ComponentModel.PropertyDescriptor Implements System.ComponentModel.IBindingList.SortProperty
        Get
            Throw New InvalidOperationException(NotImplementedMessage)
        End Get
    End Property
    '       getSupportsChangeNotification()
    Public ReadOnly Property SupportsChangeNotification() As Boolean Implements System.ComponentModel.IBindingList.SupportsChangeNotification
        Get
            Return True
        End Get
    End Property
    '       getSupportsSearching()
    Public ReadOnly Property SupportsSearching() As Boolean Implements System.ComponentModel.IBindingList.SupportsSearching
        Get
            Return False
        End Get
    End Property
    '       getSupportsSorting()
    Public ReadOnly Property SupportsSorting() As Boolean Implements System.ComponentModel.IBindingList.SupportsSorting
        Get
            Return False
        End Get
    End Property
    '       GetItemProperties(PropertyDescriptor())
    Public Function GetItemProperties(ByVal listAccessors() As System.ComponentModel.PropertyDescriptor) As System.ComponentModel.PropertyDescriptorCollection Implements System.ComponentModel.ITypedList.GetItemProperties
        ' The schema object itself is handed to data binding as the column descriptors.
        Return schema
    End Function

    '       GetListName(PropertyDescriptor())
    Public Function GetListName(ByVal listAccessors() As System.ComponentModel.PropertyDescriptor) As String Implements System.ComponentModel.ITypedList.GetListName
        ' The GUID prefix gives each provider its own list name, even when two providers read
        ' the same table.
        Return uniqueID & "_" & schema.PrimaryTableName
    End Function 'GetListName

    ''' <summary>
    ''' Set once in the constructor.
    ''' </summary>
    Private uniqueID As String
    '       We need a way to identify the provider in our List controls

    ''' -----------------------------------------------------------------------------
    ''' Function	: getSchema
    ''' <summary>
    ''' Get the description of a table or ITableProvider, ITableProvider can access tables through othe keys
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Public Function GetSchema() As TableProviderShema Implements ITableProvider.GetSchema
        Return schema
    End Function

    ''' -----------------------------------------------------------------------------
    ''' Function	: isInPrimaryTable
    ''' <summary>
    ''' Determine if the column in index is in the primary table
    ''' </summary>
    ''' 
    ''' <param name="index"> 
    ''' The column index
    ''' </param>
    ''' -----------------------------------------------------------------------------
    Public Function IsInPrimaryTable(ByVal index As Integer) As Boolean Implements ITableProvider.IsInPrimaryTable
        Return schema.IsInPrimaryTable(index)
    End Function

    ''' -----------------------------------------------------------------------------
    ''' Function	: SetValue
    ''' <summary>
    ''' Set the values of a record
    ''' </summary>
    ''' 
    ''' <param name="index"> 
    ''' The row index
    ''' </param>
    ''' 
    ''' <param name="values"> 
    ''' The values in that record
    ''' </param>
    ''' -----------------------------------------------------------------------------
    Public Sub SetValue(ByVal index As Integer, ByVal values() As Object)
        Throw New System.NotImplementedException
    End Sub

    Public Sub SetValue1(ByVal index As Integer, ByVal value As ITableProviderItem)
        Throw New System.NotImplementedException
    End Sub

    Private Sub SetValue(ByVal index As Integer, ByVal value As ITableProviderItem) Implements ITableProvider.SetValue
        SetValue1(index, value)
    End Sub

    ''' -----------------------------------------------------------------------------
    ''' Function	: getSorted
    ''' <summary>
    ''' Gets or sets the Sort String
    ''' </summary>
    ''' 
    ''' <value> 
    ''' the sort string to apply
    ''' </value>
    ''' -----------------------------------------------------------------------------
    Public Property Sort() As String Implements ITableProvider.Sort
        Get
            Throw New InvalidOperationException(NotImplementedMessage)
        End Get
        Set(ByVal Value As String)
            Throw New InvalidOperationException(NotImplementedMessage)
        End Set
    End Property

    ''' -----------------------------------------------------------------------------
    ''' Function	: getCacheExpirationTimeInSeconds
    ''' <summary>
    ''' Gets or sets the time in seconds that every record will be cached
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Public Property CacheExpirationTimeInSeconds() As Integer
        Get
            Return _cacheExpirationTimeInSeconds
        End Get

        Set(ByVal Value As Integer)
            _cacheExpirationTimeInSeconds = Value
        End Set
    End Property

    ''' -----------------------------------------------------------------------------
    ''' Function	: getCacheRefreshIntervalInMiliSeconds
    ''' <summary>
    ''' Gets or sets the interaval time in milliseconds to execute a caché cleaning process
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Public Property CacheRefreshIntervalInMiliSeconds() As Integer
        Get
            Return _cacheRefreshInterval
        End Get

        Set(ByVal Value As Integer)
            _cacheRefreshInterval = Value
        End Set
    End Property

    ''' -----------------------------------------------------------------------------
    ''' Function	: getCacheChangeSize
    ''' <summary>
    ''' Gets or sets the number of records that will be get or sended to the DataBase every new request
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Public Property CacheChangeSize() As Integer
        Get
            Return _cacheChangeSize
        End Get

        Set(ByVal Value As Integer)
            _cacheChangeSize = Value
        End Set
    End Property

    ''' -----------------------------------------------------------------------------
    ''' Function	: getCacheMaximumSize
    ''' <summary>
    ''' Gets the number that indicates the maximum number of records allowed in cache before starting the cleaning process
    ''' </summary>
    ''' 
    ''' <value>
    ''' The number of max records
    ''' </value>
    ''' -----------------------------------------------------------------------------
    Public Property CacheMaximumSize() As Integer
        Get
            Return _maxCacheSize
        End Get

        Set(ByVal Value As Integer)
            _maxCacheSize = Value
        End Set
    End Property

    ''' <summary>
    ''' Runs on its own thread until Dispose aborts it. Above 1.5 times the maximum it trims
    ''' rows by position. Above the maximum it drops rows older than the expiration time.
    ''' </summary>
    Private Sub CleanCache()
        While True
            If cache.Tables.Contains(schema.PrimaryTableName) Then
                Dim table As DataTable = cache.Tables(schema.PrimaryTableName)
                Dim count As Integer = table.Rows.Count
                ' With the default maximum of 8000, trimming by position starts above 12000
                ' rows.
                If count > _maxCacheSize * 1.5 Then
                    Monitor.Enter(cache)
                    table.BeginLoadData()
                    ' Deletes from position count - max down to 0, which are the earliest
                    ' appended rows. For example, 13000 rows with a maximum of 8000 delete
                    ' rows 5000 to 0, leaving 7999. Walking downwards keeps the positions
                    ' still to be visited stable if a Delete removes a row at once.
                    For i As Integer = count - _maxCacheSize To 0 Step -1
                        table.Rows(i).Delete()
                    Next
                    table.EndLoadData()
                    Monitor.Exit(cache)


                ElseIf count > _maxCacheSize Then
                    Dim dateLimit As DateTime = Now.AddSeconds(-_cacheExpirationTimeInSeconds)
                    Dim theRow As DataRow
                    Monitor.Enter(cache)
                    table.BeginLoadData()
                    ' Select() returns a separate array, so deleting rows does not disturb
                    ' this loop.
                    For Each theRow In table.Select
                        If DirectCast(theRow.Item(TimeStampColumnName), DateTime) < dateLimit Then
                            theRow.Delete()
                        End If
                    Next
                    table.EndLoadData()
                    Monitor.Exit(cache)
                End If
                ' Deleted rows leave the table only when AcceptChanges runs. It holds the cache
                ' lock, as the reads and fills of the table do.
                Monitor.Enter(cache)
                table.AcceptChanges()
                Monitor.Exit(cache)
                table = Nothing
            End If
            ' The interval is read on every pass, so a new value applies from the next pass.
            Thread.Sleep(_cacheRefreshInterval)
        End While
    End Sub

    ''' <summary>
    ''' Loads CacheChangeSize rows centred on index into the cache, then tags the new rows with
    ''' their positions and load time.
    ''' </summary>
    Private Sub FillCache(ByVal index As Integer)
        Monitor.Enter(cache)
        Monitor.Enter(adapter)
        Dim start As Integer
        Try
            adapter.SelectCommand.Connection = Connection
            If Connection.State = ConnectionState.Closed Then Connection.Open()
            ' With a size of 500 and index 1000, start is 750, so rows 750 to 1249 are loaded.
            ' CInt rounds halves to even, so a size of 501 still gives 250. An index of 100
            ' gives -150, which is clamped to 0.
            start = index - CInt(_cacheChangeSize / 2)
            If start < 0 Then start = 0
            ' Fill reaches the start position by reading and discarding the records before it,
            ' so a fetch costs more the further down the table it begins.
            adapter.Fill(cache, start, CacheChangeSize, schema.PrimaryTableName)
        Catch ex As Exception
            ' A failed fetch reaches the caller, which has no rows to read.
            Monitor.Exit(cache)
            Throw
        Finally
            Monitor.Exit(adapter)
        End Try

        Dim table As DataTable = cache.Tables(schema.PrimaryTableName)
        ' The helper columns can only be added once the first Fill has created the table.
        If Not table.Columns.Contains(IndexColumnName) Then
            table.Columns.Add(IndexColumnName, GetType(Integer))
        End If
        If Not table.Columns.Contains(TimeStampColumnName) Then
            table.Columns.Add(TimeStampColumnName, GetType(DateTime))
        End If
        ' Untagged rows are the ones just appended. They are numbered start + j in Fill order.
        ' This assumes the database returns rows in the same order on every query. A block
        ' near the end of the table tags fewer rows.
        Dim rows() As DataRow = table.Select(IndexColumnName & " is null", "", DataViewRowState.CurrentRows)
        For j As Integer = 0 To rows.Length - 1

            rows(j).Item(IndexColumnName) = start + j
            rows(j).Item(TimeStampColumnName) = Now
        Next
        Monitor.Exit(cache)
    End Sub
    ''' -----------------------------------------------------------------------------
    ''' Function	: AddSchemaItem
    ''' <summary>
    ''' Adds information to the schema about a column
    ''' </summary>
    ''' 
    ''' <param name="fieldIndex"> 
    ''' The column index
    ''' </param>
    ''' <param name="Caption"> 
    ''' The column Caption
    ''' </param>
    ''' <param name="ItemType"> 
    ''' The type of this column
    ''' </param>
    ''' -----------------------------------------------------------------------------
    Public Sub AddSchemaItem(ByVal fieldIndex As Integer, ByVal Caption As String, ByVal ItemType As System.Type) _
            Implements ITableProvider.AddSchemaItem
        schema.Add(String.Empty, fieldIndex, Caption, ItemType)
    End Sub

    ''' -----------------------------------------------------------------------------
    ''' Function	: AddSchemaItem
    ''' <summary>
    ''' Adds information to the schema about a column in a related table
    ''' </summary>
    ''' 
    ''' <param name="relationName"> 
    ''' The Name identifying the relation
    ''' </param>
    ''' <param name="fieldIndex"> 
    ''' The column index
    ''' </param>
    ''' <param name="Caption"> 
    ''' The column Caption
    ''' </param>
    ''' <param name="ItemType"> 
    ''' The type of this column
    ''' </param>
    ''' -----------------------------------------------------------------------------
    Public Sub AddSchemaItem(ByVal relationName As String, ByVal fieldIndex As Integer, ByVal Caption As String, ByVal ItemType As System.Type) Implements ITableProvider.AddSchemaItem
        Throw New System.NotImplementedException("Not implemented yet")
    End Sub
    Public ReadOnly Property Database() As Microsoft.Practices.EnterpriseLibrary.Data.Database
        Get
            Return db
        End Get
    End Property
    '   Return a datarowWhich matches a record in the database
    '  This DataRow belongs to the primary table
    Protected Friend Function getDataRow(ByVal index As Integer) As DataRow
        ' Looks up a row by position. On a miss it fetches the surrounding block and searches
        ' again.
        Monitor.Enter(cache)
        If Not cache.Tables.Contains(schema.PrimaryTableName) Then
            ' The cache lock is released while FillCache runs, because FillCache takes the
            ' cache and adapter locks itself.
            Monitor.Exit(cache)
            FillCache(index)
            Monitor.Enter(cache)

        End If
        Dim table As DataTable = cache.Tables(schema.PrimaryTableName)

        Dim rows() As DataRow = table.Select(IndexColumnName & "=" & index.ToString, "", DataViewRowState.CurrentRows)
        Dim myRow As DataRow
        If rows.Length > 0 Then
            myRow = rows(0)
        Else
            Monitor.Exit(cache)
            FillCache(index)
            Monitor.Enter(cache)
            rows = table.Select(IndexColumnName & "=" & index.ToString, "", DataViewRowState.CurrentRows)
            If rows.Length > 0 Then
                myRow = rows(0)
            Else
                ' If the block still lacks this position, for example past the end of the
                ' table, an empty row is added and returned instead of throwing. It is tagged
                ' with its position and time, so later fills and cleaning passes take it as read.
                myRow = table.NewRow
                myRow.Item(IndexColumnName) = index
                myRow.Item(TimeStampColumnName) = Now
                table.Rows.Add(myRow)
            End If
        End If
        Monitor.Exit(cache)
        Return myRow
    End Function

    ''' -----------------------------------------------------------------------------
    ''' Function	: New
    ''' <summary>
    ''' The base constructor of this table provider
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Public Sub New(ByVal database As Microsoft.Practices.EnterpriseLibrary.Data.Database, _
    ByVal primaryTableName As String, ByVal primaryKey() As String, ByVal columns() As TableProviderPropertyDescriptor)
        ' Gives this provider's list name its unique prefix.
        uniqueID = Guid.NewGuid.ToString
        db = database

        ' Collects each relation name once.
        Dim tableRelations As New ArrayList
        For Each column As TableProviderPropertyDescriptor In columns
            If column.Table_RelationName <> "" Then
                If Not tableRelations.Contains(column.Table_RelationName) Then
                    tableRelations.Add(column.Table_RelationName)
                End If
            End If
        Next
        Dim p As Integer = 0
        For i As Integer = 0 To columns.Length - 1
            ' Primary-table columns are numbered 0, 1, 2 and so on in the given order. This
            ' matches their order in the SELECT built below.
            If columns(i).Table_RelationName = "" Then
                columns(i).FieldIndex = p
                p += 1
            Else
                ' Each relation gets a cache table. Its first columns are the primary key
                ' names, typed String until GetParentRow gives them the key's type, followed by
                ' that relation's display columns.
                If Not cache.Tables.Contains(columns(i).Table_RelationName) Then
                    cache.Tables.Add(columns(i).Table_RelationName)
                    Dim s As String
                    For Each s In primaryKey
                        cache.Tables(columns(i).Table_RelationName).Columns.Add(s, GetType(String))
                    Next
                End If
                cache.Tables(columns(i).Table_RelationName).Columns.Add(columns(i).DisplayName, columns(i).ComponentType)
            End If
        Next
        Dim j As Integer
        Dim relationName As String
        For Each relationName In tableRelations
            ' Numbering restarts for each relation, after the key columns. With a two-column
            ' key, a relation's first column gets index 2, matching that relation table's own
            ' layout.
            p = primaryKey.Length
            For j = 0 To columns.Length - 1
                If columns(j).Table_RelationName = relationName Then
                    columns(j).FieldIndex = p
                    p += 1
                End If
            Next
        Next
        schema = New DBTableProviderShema(db, primaryTableName, primaryKey)
        schema.Add(columns)
        ' Counts the whole primary table, which is the length the list reports.
        countCommand = db.GetSqlStringCommand("SELECT count(*) FROM " & schema.PrimaryTableName)
        Dim columnsList As New Specialized.StringCollection
        For Each column As TableProviderPropertyDescriptor In schema.ToArray
            If column.Table_RelationName = "" Then
                ' The display name must equal the database column name. Brackets allow names
                ' with spaces or reserved words.
                columnsList.Add("[" & schema.PrimaryTableName & "].[" & column.DisplayName & "]")
            End If
        Next
        ' The query has no WHERE clause. Paging is done by the start and count passed to Fill.
        Dim cmd As DbCommand = db.GetSqlStringCommand( _
        String.Format("SELECT {0} FROM {1}", GetParametersString(columnsList, ParamStringMode.SelectStyle), schema.PrimaryTableName))
        adapter = db.GetDataAdapter
        adapter.SelectCommand = cmd

        ' Started from the constructor. A new Thread is a foreground thread by default, so it
        ' keeps the process alive until Dispose aborts it.
        cacheCleaningThread = New Thread(AddressOf CleanCache)
        cacheCleaningThread.Priority = ThreadPriority.Lowest
        cacheCleaningThread.Start()

    End Sub

    Private Enum ParamStringMode
        SelectStyle

    End Enum

    ''' <summary>
    ''' Joins the names with commas. For example, [T].[A] and [T].[B] give "[T].[A],[T].[B]". At
    ''' least one name is required, or the last-item index is -1.
    ''' </summary>
    Private Function GetParametersString(ByVal [params] As System.Collections.Specialized.StringCollection, ByVal mode As ParamStringMode) As String
        Dim s As String = ""
        Dim p As Integer
        Select Case mode
            Case ParamStringMode.SelectStyle
                For p = 0 To [params].Count - 2
                    s = s & [params](p) & ","
                Next
                s = s & [params]([params].Count - 1)
        End Select
        Return s
    End Function

    ''' <summary>
    ''' The cleaning thread is stopped first, so it no longer touches the cache. The adapter and
    ''' connection are released after it.
    ''' </summary>
    Public Sub Dispose() Implements ITableProvider.Dispose
        If Not cacheCleaningThread Is Nothing Then
            cacheCleaningThread.Abort()
            cacheCleaningThread = Nothing
        End If
        If Not adapter Is Nothing Then
            adapter.Dispose()
            adapter = Nothing
        End If
        If Not myConnection Is Nothing Then
            If myConnection.State <> ConnectionState.Closed Then
                myConnection.Close()
            End If
            myConnection = Nothing
        End If
        If Not db Is Nothing Then
            db = Nothing
        End If
    End Sub
End Class
