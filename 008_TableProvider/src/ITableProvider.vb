Imports System.ComponentModel

''' -----------------------------------------------------------------------------
''' Project	 : TableProvider
''' Class	 : ITableProvider
''' 
''' -----------------------------------------------------------------------------
''' <summary>
''' 'This interface can be implemented to handle some type of records lists. This interface also describes the primary key for the data it handles
''' If a table is just one of many it actually contains references to other
''' tables.
''' </summary>
''' -----------------------------------------------------------------------------
Public Interface ITableProvider
    Inherits IList, IBindingList, IComparer, ITypedList

    ''' <summary>
    ''' Handlers receive the identifier of the table whose sort changed.
    ''' </summary>
    Delegate Sub SortChangedEventHandler(ByVal idTable As String)

    ''' <summary>
    ''' Raised with the same table identifier that SortChangedEventHandler takes.
    ''' </summary>
    Event SortChanged As SortChangedEventHandler

    Delegate Sub ColumnChangingEventHandler(ByVal idTable As String)

    ''' -----------------------------------------------------------------------------
    ''' Property	: ITableProvider.ColumnChangingEventHandler
    ''' <summary>
    ''' Indicates that the schema of the table has changed
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Event ColumnChanging As ColumnChangingEventHandler

    ''' -----------------------------------------------------------------------------
    ''' Function	: ITableProvider.SetValue1
    ''' <summary>
    ''' 'Set the values in a row
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Sub SetValue1(ByVal index As Integer, ByVal value As ITableProviderItem)

    ''' <summary>
    ''' The database implementation forwards this member to SetValue1, so both names share one
    ''' behaviour there.
    ''' </summary>
    Shadows Sub SetValue(ByVal index As Integer, ByVal value As ITableProviderItem)

    ''' -----------------------------------------------------------------------------
    ''' Function	: ITableProvider.getSorted
    ''' <summary>
    ''' Gets or sets the Sort String
    ''' </summary>
    ''' 
    ''' <value> 
    ''' the sort string to apply
    ''' </value>
    ''' -----------------------------------------------------------------------------

    Property Sort() As String

    ''' -----------------------------------------------------------------------------
    ''' Function	: ITableProvider.CacheExpirationTimeInSeconds
    ''' <summary>
    ''' Gets or sets the time in seconds that every record will be cached
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Property CacheExpirationTimeInSeconds() As Integer

    ''' -----------------------------------------------------------------------------
    ''' Property	: ITableProvider.CacheRefreshIntervalInMiliSeconds
    ''' <summary>
    ''' Gets or sets the interaval time in milliseconds to execute a caché cleaning process
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Property CacheRefreshIntervalInMiliSeconds() As Integer

    ''' -----------------------------------------------------------------------------
    ''' Property	: ITableProvider.CacheChangeSize
    ''' <summary>
    ''' Gets or sets the number of records that will be get or sended to the DataBase every new request
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Property CacheChangeSize() As Integer

    ''' -----------------------------------------------------------------------------
    ''' Property	: ITableProvider.CacheMaximumSize
    ''' <summary>
    ''' Gets the number that indicates the maximum number of records allowed in cache before starting the cleaning process
    ''' </summary>
    ''' 
    ''' <value>
    ''' The number of max records
    ''' </value>
    ''' -----------------------------------------------------------------------------
    Property CacheMaximumSize() As Integer

    ''' -----------------------------------------------------------------------------
    ''' Function	: ITableProvider.GetSchema
    ''' <summary>
    ''' Get the description of a table or ITableProvider, ITableProvider can access tables through othe keys
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Function GetSchema() As TableProviderShema

    ''' -----------------------------------------------------------------------------
    ''' Function	: ITableProvider.IsInPrimaryTable
    ''' <summary>
    ''' Determine if the column in index is in the primary table
    ''' </summary>
    ''' 
    ''' <param name="index"> 
    ''' The column index
    ''' </param>
    ''' -----------------------------------------------------------------------------
    Function IsInPrimaryTable(ByVal index As Integer) As Boolean

    ''' <summary>
    ''' Returns an ITableProvider, so a filtered result can be bound the same way as its source.
    ''' The database implementation throws InvalidOperationException here.
    ''' </summary>
    Function [Select](ByVal filter As String) As ITableProvider

    ''' <summary>
    ''' The database implementation throws InvalidOperationException for Compute as well.
    ''' </summary>
    Function Compute(ByVal expression As String, ByVal filter As String) As Object

    ''' <summary>
    ''' This overload describes a column of the primary table. The database implementation adds
    ''' it with an empty relation name.
    ''' </summary>
    Sub AddSchemaItem(ByVal fieldIndex As Integer, ByVal Caption As String, ByVal ItemType As System.Type)

    ''' <summary>
    ''' This overload describes a column reached through a named relation. The database
    ''' implementation throws NotImplementedException here.
    ''' </summary>
    Sub AddSchemaItem(ByVal relationName As String, ByVal fieldIndex As Integer, ByVal Caption As String, ByVal ItemType As System.Type)

    ''' <summary>
    ''' This interface does not inherit IDisposable, so a Using block cannot take an
    ''' ITableProvider. Callers must call Dispose themselves to stop any background work an
    ''' implementation has started.
    ''' </summary>
    Sub Dispose()
End Interface
