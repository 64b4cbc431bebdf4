Imports System.ComponentModel

''' <summary>
''' Describes one column of a provider. A column of the primary table has an empty relation name
''' and reads the row's field FieldIndex; any other column reads the field FieldIndex of the parent
''' row reached through the named relation. Position is the column's place in the schema, and the
''' caption is its display name.
''' </summary>
Public Class TableProviderPropertyDescriptor
    Inherits PropertyDescriptor

    Private _relationName As String
    Private _fieldIndex As Integer
    Private _position As Integer
    Private _caption As String
    Private _type As Type
    Private _readOnly As Boolean
    Private _defaultValue As Object = DBNull.Value

    Public Sub New(ByVal relationName As String, ByVal fieldIndex As Integer, ByVal position As Integer, ByVal caption As String, ByVal type As Type, ByVal isReadOnly As Boolean)
        ' The base needs a non-empty name, and a caption may be empty.
        MyBase.New("Column" & position.ToString(), Nothing)
        _relationName = relationName
        _fieldIndex = fieldIndex
        _position = position
        _caption = caption
        _type = type
        _readOnly = isReadOnly
    End Sub

    Public Property Table_RelationName() As String
        Get
            Return _relationName
        End Get
        Set(ByVal Value As String)
            _relationName = Value
        End Set
    End Property

    Public Property FieldIndex() As Integer
        Get
            Return _fieldIndex
        End Get
        Set(ByVal Value As Integer)
            _fieldIndex = Value
        End Set
    End Property

    ''' <summary>
    ''' DBNull means the column has no default.
    ''' </summary>
    Public Property DefaultValue() As Object
        Get
            Return _defaultValue
        End Get
        Set(ByVal Value As Object)
            _defaultValue = Value
        End Set
    End Property

    Public Overrides ReadOnly Property DisplayName() As String
        Get
            Return _caption
        End Get
    End Property

    ''' <summary>
    ''' The type of the column's values, which the database provider also gives its cached
    ''' columns.
    ''' </summary>
    Public Overrides ReadOnly Property ComponentType() As Type
        Get
            Return _type
        End Get
    End Property

    Public Overrides ReadOnly Property PropertyType() As Type
        Get
            Return _type
        End Get
    End Property

    Public Overrides ReadOnly Property IsReadOnly() As Boolean
        Get
            Return _readOnly
        End Get
    End Property

    ''' <summary>
    ''' Reads this column from a DataRow or an ITableProviderRow; a row without a parent row
    ''' gives DBNull.
    ''' </summary>
    Friend Function ReadField(ByVal row As Object) As Object
        If _relationName = String.Empty Then Return row.Item(_fieldIndex)
        Dim parentRow As DataRow = row.GetParentRow(_relationName)
        If parentRow Is Nothing Then Return DBNull.Value
        Return parentRow.Item(_fieldIndex)
    End Function

    Public Overrides Function GetValue(ByVal component As Object) As Object
        Return CType(component, ITableProviderItem).values(_position)
    End Function

    ''' <summary>
    ''' Writes the value into the item and, for a column of the primary table, into its row.
    ''' </summary>
    Public Overrides Sub SetValue(ByVal component As Object, ByVal value As Object)
        CType(component, ITableProviderItem).values(_position) = value
        If _relationName = String.Empty Then CType(component, TableProviderItem).Row.Item(_fieldIndex) = value
    End Sub

    Public Overrides Function CanResetValue(ByVal component As Object) As Boolean
        Return False
    End Function

    Public Overrides Sub ResetValue(ByVal component As Object)
    End Sub

    Public Overrides Function ShouldSerializeValue(ByVal component As Object) As Boolean
        Return False
    End Function

End Class

''' <summary>
''' The columns of a provider in schema order. It is handed to data binding as the column
''' descriptors.
''' </summary>
Public Class TableProviderShema
    Inherits PropertyDescriptorCollection

    Public Sub New()
        MyBase.New(Nothing)
    End Sub

    Public Overloads Function Add(ByVal relationName As String, ByVal fieldIndex As Integer, ByVal caption As String, ByVal type As Type) As Integer
        Return MyBase.Add(New TableProviderPropertyDescriptor(relationName, fieldIndex, Count, caption, type, False))
    End Function

    Public Overloads Sub Add(ByVal columns() As TableProviderPropertyDescriptor)
        For Each column As TableProviderPropertyDescriptor In columns
            MyBase.Add(column)
        Next
    End Sub

    Public Function ToArray() As TableProviderPropertyDescriptor()
        Dim result(Count - 1) As TableProviderPropertyDescriptor
        CopyTo(result, 0)
        Return result
    End Function

    Public ReadOnly Property Length() As Integer
        Get
            Return Count
        End Get
    End Property

    Public Function IsInPrimaryTable(ByVal index As Integer) As Boolean
        Return CType(Me(index), TableProviderPropertyDescriptor).Table_RelationName = String.Empty
    End Function

    ''' <summary>
    ''' The primary-table column that reads the given field, or Nothing.
    ''' </summary>
    Public Overloads Function Find(ByVal ordinal As Integer) As TableProviderPropertyDescriptor
        For Each column As TableProviderPropertyDescriptor In Me
            If column.Table_RelationName = String.Empty AndAlso column.FieldIndex = ordinal Then Return column
        Next
        Return Nothing
    End Function

End Class
