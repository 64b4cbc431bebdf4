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
    ''' Raised with no arguments when the sort expression changes.
    ''' </summary>
    Delegate Sub SortChangedEventHandler()

    Event SortChanged As SortChangedEventHandler

    ''' <summary>
    ''' Handlers receive the column, the item whose value is about to change and the proposed
    ''' value, which they may replace.
    ''' </summary>
    Delegate Sub ColumnChangingEventHandler(ByVal column As TableProviderPropertyDescriptor, ByVal row As ITableProviderItem, ByRef proposedValue As Object)

    ''' -----------------------------------------------------------------------------
    ''' Property	: ITableProvider.ColumnChangingEventHandler
    ''' <summary>
    ''' Indicates that a value in a column of the table is about to change
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Event ColumnChanging As ColumnChangingEventHandler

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
