''' <summary>
''' One entry of a provider: its values in schema order, taken from its row when first read. A
''' caller may change them and hand the item back to the provider's Add or SetValue.
''' </summary>
Public Interface ITableProviderItem
    ReadOnly Property values() As Object()
End Interface

''' <summary>
''' A row that is not a DataRow: one position of a database table or of an HTML table.
''' </summary>
Public Interface ITableProviderRow
    Sub BeginEdit()
    Sub CancelEdit()
    Sub EndEdit()
    Sub AcceptChanges()
    Sub Delete()
    Default Property Item(ByVal index As Integer) As Object
    ''' <summary>
    ''' The row of the named related table that belongs to this row, or Nothing.
    ''' </summary>
    Function GetParentRow(ByVal TableName As String) As DataRow
End Interface

''' <summary>
''' Reads the item's values through the provider's schema, once.
''' </summary>
Public MustInherit Class TableProviderItem
    Implements ITableProviderItem

    Private provider As ITableProvider
    Private _row As Object
    Private _values As Object()

    Protected Sub New(ByVal provider As ITableProvider, ByVal row As Object)
        Me.provider = provider
        _row = row
    End Sub

    Public ReadOnly Property values() As Object() Implements ITableProviderItem.values
        Get
            If _values Is Nothing Then
                Dim columns As TableProviderPropertyDescriptor() = provider.GetSchema().ToArray()
                Dim result(columns.Length - 1) As Object
                For i As Integer = 0 To columns.Length - 1
                    result(i) = columns(i).ReadField(_row)
                Next
                _values = result
            End If
            Return _values
        End Get
    End Property

    ''' <summary>
    ''' The DataRow or ITableProviderRow the values come from.
    ''' </summary>
    Public ReadOnly Property Row() As Object
        Get
            Return _row
        End Get
    End Property

    ''' <summary>
    ''' The value of the column at this schema position.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal position As Integer) As Object
        Get
            Return values(position)
        End Get
    End Property

End Class

''' <summary>
''' An item of a DatasetTableProvider, over a row of its DataTable.
''' </summary>
Public Class DSTableProviderItem
    Inherits TableProviderItem

    Public Sub New(ByVal provider As ITableProvider, ByVal row As DataRow)
        MyBase.New(provider, row)
    End Sub

    Public ReadOnly Property BaseRow() As DataRow
        Get
            Return CType(Row, DataRow)
        End Get
    End Property

End Class

''' <summary>
''' An item of a provider whose rows are not DataRows, at the given position of its list.
''' </summary>
Public Class DBTableProviderItem
    Inherits TableProviderItem

    Public Sub New(ByVal provider As ITableProvider, ByVal row As ITableProviderRow, ByVal index As Integer)
        MyBase.New(provider, row)
    End Sub

End Class

''' <summary>
''' Walks a provider by position, reading each item through its indexer.
''' </summary>
Public Class TableProviderEnumerator
    Implements IEnumerator

    Private provider As ITableProvider
    Private position As Integer = -1

    Public Sub New(ByVal provider As ITableProvider)
        Me.provider = provider
    End Sub

    Public ReadOnly Property Current() As Object Implements IEnumerator.Current
        Get
            Return provider(position)
        End Get
    End Property

    Public Function MoveNext() As Boolean Implements IEnumerator.MoveNext
        position += 1
        Return position < provider.Count
    End Function

    Public Sub Reset() Implements IEnumerator.Reset
        position = -1
    End Sub

End Class
