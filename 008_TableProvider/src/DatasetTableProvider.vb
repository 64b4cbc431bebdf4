''' <summary>
''' Wraps a DataTable as a bindable list. Rows are exposed through a DataView limited to current
''' rows, and each list column is a schema entry that maps a position either to a primary-table
''' field or, when a relation name is set, to a field of that relation's parent table. Add and
''' SetValue write primary fields directly; for a parent-table field they add a parent row holding
''' the value when none matches yet. Most changes lock SyncRoot and raise ListChanged unless
''' FreezeRefreshEvents is set, and with event rethrowing on, view ListChanged and table
''' ColumnChanging events are forwarded as well. A change to the table's column collection puts the
''' table and view into init state and starts a one-shot timer, whose handler rebuilds the view and
''' raises a Reset.
''' </summary>
Public Class DatasetTableProvider
    Implements ITableProvider, System.IDisposable

    ''' <summary>
    ''' The DataSet that owns the primary table, taken in the constructor; relation-backed schema
    ''' columns reach their parent tables through its Relations by name.
    ''' </summary>
    Private ds As DataSet
    ''' <summary>
    ''' Ordered column descriptors. Value arrays given to Add, Contains, IndexOf and SetValue, and
    ''' those produced by CopyTo, are read and written by position in this order.
    ''' </summary>
    Private schema As New TableProviderShema
    Private primaryTable As DataTable
    ''' <summary>
    ''' Every index-based member (Count, Item, RemoveAt, SetValue, IndexOf, Find) counts positions
    ''' in this view, so positions follow its sort and filter. Deleted rows drop out because the
    ''' view shows only current rows. The column-change timer handler replaces this object.
    ''' </summary>
    Private primaryView As DataView
    ''' <summary>
    ''' Schema position of the column named by the current sort, or -1. Only the Sort setter sets
    ''' it, and only when a schema column matches; RemoveSort resets it.
    ''' </summary>
    Private sortColumn As Integer = -1
    ''' <summary>
    ''' Fixed at construction. It decides whether view ListChanged and table ColumnChanging are
    ''' forwarded, and whether a rebuilt view gets the forwarding handler again.
    ''' </summary>
    Private _rethrowDataTableEvents As Boolean
    ''' <summary>
    ''' When True, the ListChanged events raised directly by Add, Clear, SetValue, Remove, RemoveAt
    ''' and AddNew are skipped. Forwarded view events and the Reset after a column rebuild do not
    ''' check it.
    ''' </summary>
    Private _freezeRefreshEvents As Boolean
    ''' <summary>
    ''' Taken only by the FreezeRefreshEvents setter; reads of the flag do not take it.
    ''' </summary>
    Private _freezeRefreshEventsLock As New Object

    ''' <summary>
    ''' Stores one object array per visible row into array, starting at index, so array needs room
    ''' for Count elements from there. The copy holds the SyncRoot lock that Add, Clear and the view
    ''' rebuild also take.
    ''' </summary>
    Public Sub CopyTo(ByVal array As System.Array, ByVal index As Integer) Implements System.Collections.ICollection.CopyTo
        Dim count As Integer
        Dim props As TableProviderPropertyDescriptor() = schema.ToArray
        ' Number of schema columns; sets the length of each per-row array.
        count = props.GetLength(0)
        System.Threading.Monitor.Enter(SyncRoot)
        Try
            Dim row As DataRow
            Dim i As Integer
            Dim values As System.Array
            Dim j As Integer
            For i = 0 To primaryView.Count - 1
                row = primaryView(i).Row
                values = System.Array.CreateInstance(GetType(Object), count)
                ' Each column is read as an item reads it: a row without a parent row yields DBNull
                ' for every parent-table column.
                For j = 0 To props.Length - 1
                    values(j) = props(j).ReadField(row)
                Next
                ' Each element is an object array in schema order, put at index plus the row's
                ' position in the view.
                array(index + i) = values
            Next
        Finally
            System.Threading.Monitor.Exit(SyncRoot)
        End Try
    End Sub

    ''' <summary>
    ''' The view's count, so rows that are deleted or hidden by a RowFilter are not counted.
    ''' </summary>
    Public ReadOnly Property Count() As Integer Implements System.Collections.ICollection.Count
        Get
            Return primaryView.Count
        End Get
    End Property

    ''' <summary>
    ''' The table's row-collection SyncRoot. Every provider over the same table uses this same
    ''' object, including those made by Select, so their locked sections exclude each other.
    ''' </summary>
    Public ReadOnly Property SyncRoot() As Object Implements System.Collections.ICollection.SyncRoot
        Get
            Return primaryTable.Rows.SyncRoot
        End Get
    End Property

    Public Function GetEnumerator() As System.Collections.IEnumerator Implements ITableProvider.GetEnumerator
        Return New TableProviderEnumerator(Me)
    End Function

    Public Event SortChanged() Implements ITableProvider.SortChanged

    Public Event ColumnChanging(ByVal column As TableProviderPropertyDescriptor, ByVal row As ITableProviderItem, ByRef proposedValue As Object) Implements ITableProvider.ColumnChanging

    Private Const NotImplementedMessage As String = "Not Implemented"

    ''' <summary>
    ''' A new GUID per instance, so GetListName gives each provider a distinct list name.
    ''' </summary>
    Private uniqueID As String = System.Guid.NewGuid.ToString '<< utilizado para definir el nombre de la lista

    Public ReadOnly Property IsSynchronized() As Boolean Implements ITableProvider.IsSynchronized
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Core add. Inside BeginEdit/EndEdit on dr, each primary schema column is written from values
    ''' by position. A relation column writes nothing into dr; it only makes sure the parent table
    ''' has a row with that value. dr is then added to the primary table, and the method returns the
    ''' row's view position, or -1 when the view hides it. values needs at least one entry per
    ''' schema column.
    ''' </summary>
    Private Function Add(ByRef values As Object(), ByRef dr As DataRow) As Integer
        Dim index As Integer
        Dim i As Integer
        Dim props As TableProviderPropertyDescriptor() = schema.ToArray

        SyncLock dr
            dr.BeginEdit()
            Try
                For i = 0 To props.Length - 1
                    Dim descriptor As TableProviderPropertyDescriptor = props(i)
                    If descriptor.Table_RelationName = String.Empty Then
                        dr(descriptor.FieldIndex) = values(i)
                    Else
                        Dim parentTable As DataTable = ds.Relations(descriptor.Table_RelationName).ParentTable
                        ' Single quotes are doubled so the value stays a literal inside the Select
                        ' filter: O'Hara gives Name='O''Hara'. values(i) must not be Nothing,
                        ' because ToString is called on it.
                        Dim value As String = values(i).ToString.Replace("'", "''")
                        Dim column As String = parentTable.Columns(descriptor.FieldIndex).ColumnName
                        Dim filter As String = column & "='" & value & "'"
                        SyncLock parentTable.Rows.SyncRoot
                            ' The parent row is matched only by this one field. A new parent row
                            ' gets just this field set; its other columns keep what NewRow gives
                            ' them.
                            Dim rows As DataRow() = parentTable.Select(filter)
                            If rows.Length <= 0 Then 'La fila no existe, la agregamos
                                Dim newrow As DataRow = parentTable.NewRow
                                newrow(descriptor.FieldIndex) = values(i)
                                parentTable.Rows.Add(newrow)
                            End If
                        End SyncLock
                    End If
                Next
            Finally
                ' EndEdit runs in Finally, so the row leaves edit mode even when a field
                ' assignment throws; the exception still propagates.
                dr.EndEdit()
            End Try
        End SyncLock

        SyncLock SyncRoot
            ' dr must be a detached row of this table, as NewRow makes it; adding a row that
            ' already belongs to the table throws.
            primaryTable.Rows.Add(dr)
            ' The reported index is the row's position in the view, under any sort or filter.
            index = FindRow(dr)
        End SyncLock

        If Not _freezeRefreshEvents Then
            ' When the view's filter hides the new row, the index sent is -1.
            RaiseEvent ListChanged(Me, New System.ComponentModel.ListChangedEventArgs(System.ComponentModel.ListChangedType.ItemAdded, index))
        End If

        Return index
    End Function


    ''' <summary>
    ''' Passes the item's values and its base row to the core add. Unlike the Object overload, it
    ''' takes no lock of its own before the call.
    ''' </summary>
    Public Function Add(ByRef value As DSTableProviderItem) As Integer
        Return Add(value.values, value.BaseRow)
    End Function

    ''' <summary>
    ''' value must be an Object() in schema order, or CType throws. The row is created under
    ''' SyncRoot. Monitor locks are reentrant, so the core add can lock SyncRoot again, and its
    ''' ItemAdded event is raised while this outer lock is still held.
    ''' </summary>
    Public Function Add(ByVal value As Object) As Integer Implements System.Collections.IList.Add
        SyncLock SyncRoot
            Dim dr As DataRow = primaryTable.NewRow()
            Return Add(CType(value, Object()), dr)
        End SyncLock
    End Function

    Public Sub Clear() Implements System.Collections.IList.Clear
        SyncLock SyncRoot
            ' Only the primary table is cleared, between BeginLoadData and EndLoadData; parent
            ' tables keep their rows. AcceptChanges then commits the clear, and one Reset is
            ' raised.
            primaryTable.BeginLoadData()
            primaryTable.Clear()
            primaryTable.EndLoadData()
            primaryTable.AcceptChanges()
        End SyncLock
        If Not _freezeRefreshEvents Then
            RaiseEvent ListChanged(Me, New System.ComponentModel.ListChangedEventArgs(System.ComponentModel.ListChangedType.Reset, -1))
        End If
    End Sub

    ''' <summary>
    ''' Builds an equality filter over the primary-table columns, with values quoted as string
    ''' literals, and checks whether the table returns any row for it. Ids 5 and O'Hara for columns
    ''' Id and Name give "Id='5'and Name='O''Hara'". With no primary columns the filter is empty, so
    ''' the result is True whenever the table has a current row.
    ''' </summary>
    Public Function Contains(ByVal values As Object()) As Boolean
        Dim i As Integer
        Dim props As TableProviderPropertyDescriptor() = schema.ToArray
        Dim filter As String = String.Empty
        For i = 0 To props.Length - 1
            Dim descriptor As TableProviderPropertyDescriptor = props(i)
            If descriptor.Table_RelationName = String.Empty Then
                filter = filter & "and " & primaryTable.Columns(descriptor.FieldIndex).ColumnName & "='" & values(i).ToString.Replace("'", "''") & "'"
            Else
                'La condicion en las columnas de la tabla relacionada no se evalua
            End If
        Next
        ' Drops the "and " that leads the first clause.
        If filter.Length > 0 Then filter = filter.Substring(4)
        ' The rows are selected from the table, not the view, so the view's RowFilter does not
        ' apply here.
        Return Me.primaryTable.Select(filter).Length > 0
    End Function


    Public Function Contains(ByVal value As DSTableProviderItem) As Boolean
        Return Contains(value.values)
    End Function

    Public Function Contains(ByVal value As Object) As Boolean Implements System.Collections.IList.Contains
        Return Contains(CType(value, Object()))
    End Function

    ''' <summary>
    ''' Linear scan of the view, comparing each primary column by position. With no primary-table
    ''' columns in the schema, every row matches, so the result is 0 whenever the view has a row,
    ''' and -1 when it is empty.
    ''' </summary>
    Public Function IndexOf(ByVal values As Object()) As Integer
        Dim props As TableProviderPropertyDescriptor() = schema.ToArray
        For i As Integer = 0 To Me.primaryView.Count - 1
            Dim dr As DataRowView = Me.primaryView(i)
            Dim match As Boolean = True
            For j As Integer = 0 To props.Length - 1
                Dim descriptor As TableProviderPropertyDescriptor = props(j)
                If descriptor.Table_RelationName = String.Empty Then
                    ' The comparison is late-bound, uses only primary-table columns, and returns
                    ' the first match in view order. A null field matches only a null value.
                    If IsDBNull(dr(descriptor.FieldIndex)) <> IsDBNull(values(j)) OrElse Not IsDBNull(values(j)) AndAlso dr(descriptor.FieldIndex) <> values(j) Then
                        match = False
                        Exit For
                    End If
                Else
                    'La condicion en las columnas de la tabla relacionada no se evalua
                End If
            Next
            If match Then
                Return i
            End If
        Next
        Return -1
    End Function

    Public Function IndexOf(ByVal value As DSTableProviderItem) As Integer
        Return IndexOf(value.values)
    End Function

    Public Function IndexOf(ByVal value As Object) As Integer Implements System.Collections.IList.IndexOf
        Return IndexOf(CType(value, Object()))
    End Function

    ''' <summary>
    ''' All three Insert overloads throw NotImplementedException. Rows enter only through Add and
    ''' AddNew, and their position comes from the view's ordering.
    ''' </summary>
    Public Sub Insert(ByVal index As Integer, ByVal values As Object())
        Throw New System.NotImplementedException(NotImplementedMessage)
    End Sub

    Public Sub Insert(ByVal index As Integer, ByVal value As DSTableProviderItem)
        Throw New System.NotImplementedException(NotImplementedMessage)
    End Sub

    Public Sub Insert(ByVal index As Integer, ByVal value As Object) Implements System.Collections.IList.Insert
        Throw New System.NotImplementedException(NotImplementedMessage)
    End Sub

    ''' <summary>
    ''' True unless the view allows both delete and new; AllowEdit is not considered. With AllowNew
    ''' True and AllowDelete False, the result is True.
    ''' </summary>
    Public ReadOnly Property IsFixedSize() As Boolean Implements System.Collections.IList.IsFixedSize
        Get
            Return Not (Me.primaryView.AllowDelete AndAlso Me.primaryView.AllowNew)
        End Get
    End Property

    ''' <summary>
    ''' False only when remove, edit and new are all allowed. AddNew throws when this is True.
    ''' </summary>
    Public ReadOnly Property IsReadOnly() As Boolean Implements System.Collections.IList.IsReadOnly
        Get
            If Me.AllowRemove Then
                If Me.AllowEdit Then
                    If Me.AllowNew Then Return False
                End If
            End If
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Overwrites the row at view position index from values in schema order, using the same
    ''' parent-row rule as Add for relation columns. An out-of-range index throws from the view
    ''' indexer. AcceptChanges after each primary field commits the written value, so the row does
    ''' not stay Modified, and a new parent row is also accepted.
    ''' </summary>
    Public Sub SetValue(ByVal index As Integer, ByVal values As Object())
        Dim props As TableProviderPropertyDescriptor() = schema.ToArray
        Dim dr As DataRowView = Me.primaryView(index)
        SyncLock dr.Row
            dr.BeginEdit()
            Try
                For i As Integer = 0 To props.Length - 1
                    Dim descriptor As TableProviderPropertyDescriptor = props(i)
                    If descriptor.Table_RelationName = String.Empty Then
                        dr(descriptor.FieldIndex) = values(i)
                        dr.Row.AcceptChanges()
                    Else
                        Dim parentTable As DataTable = ds.Relations(descriptor.Table_RelationName).ParentTable
                        Dim value As String = values(i).ToString.Replace("'", "''")
                        Dim column As String = parentTable.Columns(descriptor.FieldIndex).ColumnName
                        Dim filter As String = column & "='" & value & "'"
                        SyncLock parentTable.Rows.SyncRoot
                            Dim rows As DataRow() = parentTable.Select(filter)
                            If rows.Length <= 0 Then 'La fila no existe, la agregamos
                                Dim newrow As DataRow = parentTable.NewRow
                                newrow(descriptor.FieldIndex) = values(i)
                                parentTable.Rows.Add(newrow)
                                newrow.AcceptChanges()
                            End If
                        End SyncLock
                    End If
                Next
            Finally
                dr.EndEdit()
            End Try
        End SyncLock

        If Not _freezeRefreshEvents Then
            ' Sends the index passed in, which is the row's position before the write; under a
            ' sort on a written column the row may now be elsewhere.
            RaiseEvent ListChanged(Me, New System.ComponentModel.ListChangedEventArgs(System.ComponentModel.ListChangedType.ItemChanged, index))
        End If
    End Sub

    ''' <summary>
    ''' Uses the item's values; index is a view position, as in the array overload.
    ''' </summary>
    Public Sub SetValue(ByVal index As Integer, ByVal value As ITableProviderItem) Implements ITableProvider.SetValue
        SetValue(index, value.values)
    End Sub

    ''' <summary>
    ''' The getter does not throw for a bad index. It returns an item for the last visible row, or
    ''' Nothing when the view is empty: with Count 3, Item(7) wraps the row at position 2. Each read
    ''' makes a new item around the row. The setter ignores an out-of-range index and needs a
    ''' DSTableProviderItem, or CType throws.
    ''' </summary>
    Public Property Item(ByVal index As Integer) As Object Implements System.Collections.IList.Item
        Get
            Dim count As Integer = primaryView.Count
            If index < 0 OrElse index >= count Then
                If count > 0 Then
                    Return New DSTableProviderItem(Me, primaryView(count - 1).Row)
                End If
                Return Nothing
            End If
            Dim row As DataRow = primaryView(index).Row
            Return New DSTableProviderItem(Me, row)
        End Get
        Set(ByVal Value As Object)
            If index < 0 OrElse index >= Me.primaryView.Count Then Exit Property
            SetValue(index, CType(Value, DSTableProviderItem))
        End Set
    End Property

    ''' <summary>
    ''' Two paths. An item is deleted through its own row, read late-bound via BaseRow. Any other
    ''' value goes through IndexOf, so it must be an Object() in schema order. A row that is already
    ''' deleted or detached is left alone. On a row that was added but never accepted, Delete
    ''' detaches it.
    ''' </summary>
    Public Sub Remove(ByVal value As Object) Implements System.Collections.IList.Remove
        Dim row As DataRow
        Dim index As Integer
        If GetType(DSTableProviderItem).IsInstanceOfType(value) Then
            row = value.BaseRow
            If row.RowState = DataRowState.Deleted OrElse row.RowState = DataRowState.Detached Then Exit Sub 'Row is already deleted/not in table

            SyncLock SyncRoot
                row.Delete()
            End SyncLock

            If Not _freezeRefreshEvents Then
                ' The item path sends Reset with the count after deletion as its index, not the
                ' removed row's position.
                RaiseEvent ListChanged(Me, New System.ComponentModel.ListChangedEventArgs(System.ComponentModel.ListChangedType.Reset, Me.primaryView.Count - 1))
            End If
        Else
            ' The row is found by its primary-table values only. The first matching row in view
            ' order is removed, and nothing when no row matches.
            index = IndexOf(value)
            If index < 0 Then Exit Sub
            row = primaryView(index).Row
            If row.RowState = DataRowState.Deleted OrElse row.RowState = DataRowState.Detached Then Exit Sub 'Row is already deleted/not in table

            SyncLock SyncRoot
                row.Delete()
            End SyncLock

            If Not _freezeRefreshEvents Then
                RaiseEvent ListChanged(Me, New System.ComponentModel.ListChangedEventArgs(System.ComponentModel.ListChangedType.ItemDeleted, index))
            End If
        End If

    End Sub

    Public Sub RemoveAt(ByVal index As Integer) Implements System.Collections.IList.RemoveAt
        ' An index outside the view is ignored rather than thrown.
        If index <= -1 OrElse index >= Me.primaryView.Count Then Exit Sub
        Dim drv As DataRowView = Me.primaryView(index)
        If drv.Row.RowState = DataRowState.Deleted OrElse drv.Row.RowState = DataRowState.Detached Then Exit Sub 'Row is already deleted/not in table
        SyncLock SyncRoot
            drv.Row.Delete()
        End SyncLock
        If Not _freezeRefreshEvents Then
            RaiseEvent ListChanged(Me, New System.ComponentModel.ListChangedEventArgs(System.ComponentModel.ListChangedType.ItemDeleted, index))
        End If
    End Sub

#Region "Implementacion de items en ITypedList"
    ''' <summary>
    ''' listAccessors is not used; binding always sees the schema columns as this list's properties,
    ''' at any nesting depth.
    ''' </summary>
    Public Function GetItemProperties(ByVal listAccessors() As System.ComponentModel.PropertyDescriptor) As System.ComponentModel.PropertyDescriptorCollection Implements System.ComponentModel.ITypedList.GetItemProperties
        Return Me.schema
    End Function

    Public Function GetListName(ByVal listAccessors() As System.ComponentModel.PropertyDescriptor) As String Implements System.ComponentModel.ITypedList.GetListName
        ' Gives "<guid>_DatasetParameterList", which stays the same for this instance's lifetime.
        Return uniqueID & "_DatasetParameterList"
    End Function

#End Region

    ''' <summary>
    ''' Detaches the handlers the constructor attached, then disposes the timer and the current
    ''' view. The table and its DataSet are not disposed. Removing a handler that was never
    ''' attached, as ListChanged when rethrowing is off, does nothing.
    ''' </summary>
    Public Sub Dispose() Implements ITableProvider.Dispose, System.IDisposable.Dispose
        RemoveHandler Me.primaryTable.Columns.CollectionChanged, AddressOf primaryTable_Columns_CollectionChanging
        RemoveHandler Me.primaryTable.Columns.CollectionChanged, AddressOf primaryTable_Columns_CollectionChanged
        RemoveHandler Me.primaryTable.Columns.CollectionChanged, AddressOf primaryTable_Columns_CollectionChanged
        RemoveHandler Me.columnsChangedTimer.Elapsed, AddressOf columnsChangedTimer_Elapsed
        RemoveHandler Me.primaryView.ListChanged, AddressOf primaryView_ListChanged
        RemoveHandler Me.primaryTable.ColumnChanging, AddressOf PrimaryTable_ColumnChanging

        Me.columnsChangedTimer.Dispose()
        Me.primaryView.Dispose()
    End Sub

#Region " INTERNAL EVENTS || COMUNICADOR DE LAS CONTINGENCIAS "

#Region " COMUNICADOR DE CAMBIO DE COLUMNAS ENTRE DataTable - DataView "
    ''' <summary>
    ''' Single-shot after the constructor sets AutoReset False. With no SynchronizingObject, Elapsed
    ''' runs on a thread-pool thread, so the view rebuild and its Reset event happen off the thread
    ''' that changed the columns.
    ''' </summary>
    Private columnsChangedTimer As New Timers.Timer(20)


    ''' <summary>
    ''' Despite its name, it is attached to CollectionChanged, so it runs after a column change.
    ''' Because it was attached first, it runs before the timer starts. It puts the table and view
    ''' into init state until the timer handler calls EndInit.
    ''' </summary>
    Private Sub primaryTable_Columns_CollectionChanging(ByVal sender As System.Object, ByVal e As System.ComponentModel.CollectionChangeEventArgs)
        ' #Entramos en estado de riesgosidad, no se debe de tocar nada en estos momentos ...
        Me.primaryTable.BeginInit()
        Me.primaryView.BeginInit()

    End Sub

    ''' <summary>
    ''' Column changes that arrive before the timer fires are covered by one rebuild.
    ''' </summary>
    Private Sub primaryTable_Columns_CollectionChanged(ByVal sender As System.Object, ByVal e As System.ComponentModel.CollectionChangeEventArgs)
        ' # Reiniciamos  el timer
        Me.columnsChangedTimer.Start()
    End Sub

    ''' <summary>
    ''' Under SyncRoot and the column collection's lock, it replaces the view with a fresh one over
    ''' current rows. The new view keeps none of the old view's Sort, RowFilter or Allow flags, so a
    ''' provider made by Select loses its filter here, and AllowEdit2 returns to the view default.
    ''' </summary>
    Private Sub columnsChangedTimer_Elapsed(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs)
        ' # paramos el timer
        Me.columnsChangedTimer.Stop()

        SyncLock SyncRoot
            ' # Recreamos el DataView
            SyncLock Me.primaryTable.Columns.SyncRoot

                Me.primaryView.Dispose()

                Me.primaryView = New DataView(Me.primaryTable)
                Me.primaryView.RowStateFilter = DataViewRowState.CurrentRows
                If _rethrowDataTableEvents Then AddHandler Me.primaryView.ListChanged, AddressOf primaryView_ListChanged
            End SyncLock

            ' Raised whether or not events are frozen, on the timer thread, while SyncRoot is
            ' still held.
            RaiseEvent ListChanged(Me, New System.ComponentModel.ListChangedEventArgs(System.ComponentModel.ListChangedType.Reset, -1))
        End SyncLock


        ' The table's EndInit pairs with the BeginInit made when the column collection changed;
        ' both EndInit calls run after the locks are released.
        Me.primaryTable.EndInit()
        Me.primaryView.EndInit()
    End Sub

#End Region

#Region " EVENTOS IBINDINGLIST "
    ''' <summary>
    ''' Forwards view events with their own arguments, so their indices are view positions. Freezing
    ''' is not checked here, so while forwarding is on, listeners can get the view's event as well
    ''' as the provider's own event for one change.
    ''' </summary>
    Private Sub primaryView_ListChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ListChangedEventArgs)
        If _rethrowDataTableEvents Then
            ' #Rethrow del evento ListChanged que antes era automatico sin view (DataTable)
            '  ahora tambien es automatico
            RaiseEvent ListChanged(Me, e)
        End If
    End Sub
#End Region

#End Region

    ''' <summary>
    ''' Attached only when rethrowing is on. It fires for every column write to the table, including
    ''' those made by Add and SetValue. The column is mapped to a schema entry by the DataColumn's
    ''' ordinal, and the row is wrapped in a new item.
    ''' </summary>
    Private Sub PrimaryTable_ColumnChanging(ByVal sender As Object, ByVal e As System.Data.DataColumnChangeEventArgs)
        ' #Relanzamos el evento ColumnChanging pero como evento del ITableProvider
        RaiseEvent ColumnChanging(Me.schema.Find(e.Column.Ordinal), _
            New DSTableProviderItem(Me, e.Row), _
            e.ProposedValue)
    End Sub

    ''' <summary>
    ''' Raises ColumnChanging with the caller's arguments. proposedValue is ByRef, so a value a
    ''' handler assigns comes back to the caller.
    ''' </summary>
    Private Sub RethrowColumnChanging(ByVal column As TableProviderPropertyDescriptor, ByVal row As ITableProviderItem, ByRef proposedValue As Object)

        RaiseEvent ColumnChanging(column, row, proposedValue)
    End Sub

    ''' <summary>
    ''' Writes each descriptor's DefaultValue into the row at its FieldIndex unless it is DBNull.
    ''' The write goes to the primary row whether or not the descriptor names a relation. Fields
    ''' whose default is DBNull keep what NewRow gave them.
    ''' </summary>
    Private Sub ApplyDefaultValues(ByVal dr As DataRow)
        Dim descriptor As TableProviderPropertyDescriptor
        Dim i As Integer
        Dim props As TableProviderPropertyDescriptor() = schema.ToArray

        For i = 0 To props.Length - 1
            descriptor = props(i)
            If Not GetType(DBNull).IsInstanceOfType(descriptor.DefaultValue) Then
                dr(descriptor.FieldIndex) = descriptor.DefaultValue
            End If
        Next
    End Sub

    ''' <summary>
    ''' The new row gets the schema defaults and is added to the table at once, not kept as a
    ''' pending row. ItemAdded reports Count - 1, rather than looking the row up with FindRow as Add
    ''' does.
    ''' </summary>
    Public Function AddNew() As Object Implements System.ComponentModel.IBindingList.AddNew
        If Me.IsReadOnly Then Throw New InvalidOperationException("Datasource is readonly.")
        Dim item As DSTableProviderItem
        SyncLock SyncRoot
            Dim row As DataRow = primaryTable.NewRow
            ApplyDefaultValues(row)
            Me.primaryTable.Rows.Add(row)
            item = New DSTableProviderItem(Me, row)
        End SyncLock
        If Not _freezeRefreshEvents Then
            RaiseEvent ListChanged(Me, New System.ComponentModel.ListChangedEventArgs(System.ComponentModel.ListChangedType.ItemAdded, Count - 1))
        End If
        Return item

    End Function

    ''' <summary>
    ''' Linear search of the view under SyncRoot for the first row whose field at the descriptor's
    ''' FieldIndex equals key, by a late-bound comparison; -1 when none matches. property must be a
    ''' TableProviderPropertyDescriptor, or the cast throws. SupportsSearching reports False.
    ''' </summary>
    Private Function Find(ByVal [property] As System.ComponentModel.PropertyDescriptor, ByVal key As Object) As Integer Implements System.ComponentModel.IBindingList.Find
        Dim i As Integer = -1
        SyncLock SyncRoot
            For n As Integer = 0 To primaryView.Count - 1
                Dim dr As DataRowView = primaryView(n)
                Dim value As Object = dr.Item(CType([property], TableProviderPropertyDescriptor).FieldIndex)
                ' A row with a null in the field is passed over.
                If Not IsDBNull(value) AndAlso value = key Then
                    i = n
                    Exit For
                End If
            Next
        End SyncLock
        Return i
    End Function

    ''' <summary>
    ''' Makes a second provider over the same table, with the same rethrow setting and this
    ''' provider's schema, whose own view is filtered by filter in DataView expression syntax. It
    ''' shares SyncRoot with this provider and attaches its own handlers to the table, so it needs
    ''' its own Dispose.
    ''' </summary>
    Public Function [Select](ByVal filter As String) As ITableProvider Implements ITableProvider.Select
        Dim selected As New DatasetTableProvider(Me.primaryTable, Me._rethrowDataTableEvents)
        selected.schema = Me.schema
        selected.primaryView.RowFilter = filter
        Return selected
    End Function

    Private ReadOnly Property AllowEdit() As Boolean Implements System.ComponentModel.IBindingList.AllowEdit
        Get
            Return Me.primaryView.AllowEdit
        End Get
    End Property

    ''' <summary>
    ''' Sets AllowEdit on the current view only; a view rebuilt after a column change starts from
    ''' the DataView default.
    ''' </summary>
    Public Property AllowEdit2() As Boolean
        Get
            Return Me.primaryView.AllowEdit
        End Get
        Set(ByVal Value As Boolean)
            Me.primaryView.AllowEdit = Value
        End Set
    End Property

    ''' <summary>
    ''' AllowNew and AllowRemove have no setter here, so they keep whatever the current view holds;
    ''' a new DataView allows both.
    ''' </summary>
    Private ReadOnly Property AllowNew() As Boolean Implements System.ComponentModel.IBindingList.AllowNew
        Get
            Return Me.primaryView.AllowNew
        End Get
    End Property

    Private ReadOnly Property AllowRemove() As Boolean Implements System.ComponentModel.IBindingList.AllowRemove
        Get
            Return Me.primaryView.AllowDelete
        End Get
    End Property

    Private ReadOnly Property IsSorted() As Boolean Implements System.ComponentModel.IBindingList.IsSorted
        Get
            Return Me.primaryView.Sort <> String.Empty
        End Get
    End Property

    ''' <summary>
    ''' Any Sort that does not end in exactly " DESC" with that case, including an empty Sort,
    ''' reports Ascending.
    ''' </summary>
    Private ReadOnly Property SortDirection() As System.ComponentModel.ListSortDirection Implements System.ComponentModel.IBindingList.SortDirection
        Get
            ' Descending order is detected by the " DESC" suffix that ApplySort writes.
            If Me.primaryView.Sort.EndsWith(" DESC") Then
                Return System.ComponentModel.ListSortDirection.Descending
            Else
                Return System.ComponentModel.ListSortDirection.Ascending
            End If
        End Get
    End Property

    ''' <summary>
    ''' Nothing when there is no sort, or when no schema column was matched; otherwise the
    ''' descriptor at sortColumn.
    ''' </summary>
    Private ReadOnly Property SortProperty() As System.ComponentModel.PropertyDescriptor Implements System.ComponentModel.IBindingList.SortProperty
        Get
            If Me.primaryView.Sort = String.Empty Then
                Return Nothing
            Else
                Dim props As TableProviderPropertyDescriptor() = Me.schema.ToArray
                If sortColumn > -1 Then
                    Return props(sortColumn)
                End If
                Return Nothing
            End If
        End Get
    End Property

    Private ReadOnly Property SupportsChangeNotification() As Boolean Implements System.ComponentModel.IBindingList.SupportsChangeNotification
        Get
            Return True
        End Get
    End Property

    Private ReadOnly Property SupportsSearching() As Boolean Implements System.ComponentModel.IBindingList.SupportsSearching
        Get
            Return False
        End Get
    End Property

    Private ReadOnly Property SupportsSorting() As Boolean Implements System.ComponentModel.IBindingList.SupportsSorting
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' AddIndex and RemoveIndex are no-ops.
    ''' </summary>
    Private Sub AddIndex(ByVal [property] As System.ComponentModel.PropertyDescriptor) Implements System.ComponentModel.IBindingList.AddIndex
    End Sub

    ''' <summary>
    ''' The sort expression is built from DisplayName, so the Sort setter applies it only when
    ''' DisplayName equals the column's ColumnName. A descriptor named Name with Descending gives
    ''' "Name DESC", which the setter reduces to Name, finds, and applies, setting sortColumn.
    ''' </summary>
    Private Sub ApplySort(ByVal [property] As System.ComponentModel.PropertyDescriptor, ByVal direction As System.ComponentModel.ListSortDirection) Implements System.ComponentModel.IBindingList.ApplySort
        If direction = System.ComponentModel.ListSortDirection.Ascending Then
            Me.Sort = [property].DisplayName
        Else
            Me.Sort = [property].DisplayName & " DESC"
        End If
    End Sub

    Private Sub RemoveIndex(ByVal [property] As System.ComponentModel.PropertyDescriptor) Implements System.ComponentModel.IBindingList.RemoveIndex

    End Sub

    ''' <summary>
    ''' Clears the sort and sortColumn without raising SortChanged, unlike the Sort setter.
    ''' </summary>
    Private Sub RemoveSort() Implements System.ComponentModel.IBindingList.RemoveSort
        Me.primaryView.Sort = String.Empty
        sortColumn = -1
    End Sub

#Region "ISortable"
    ''' <summary>
    ''' Compares items by their value at sortColumn, or raw values as given, with late-bound &lt;
    ''' and =. DBNull orders before any non-null value, and two DBNulls are equal. x = 3 and y =
    ''' DBNull gives 1 in ascending order and -1 in descending order.
    ''' </summary>
    Private Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare

        Dim valX As Object
        If TypeOf x Is DSTableProviderItem Then
            valX = CType(x, DSTableProviderItem)(sortColumn)
        Else
            valX = x
        End If
        Dim valY As Object
        If TypeOf y Is DSTableProviderItem Then
            valY = CType(y, DSTableProviderItem)(sortColumn)
        Else
            valY = y
        End If

        Dim retval As Integer
        If valX Is DBNull.Value Then
            If valY Is DBNull.Value Then
                retval = 0
            Else
                retval = -1
            End If
        ElseIf valY Is DBNull.Value Then
            retval = 1
        ElseIf valX < valY Then
            retval = -1
        ElseIf valX = valY Then
            retval = 0
        Else
            retval = 1
        End If

        ' The direction comes from the current Sort text through SortDirection.
        If Me.SortDirection = System.ComponentModel.ListSortDirection.Descending Then
            retval = 0 - retval
        End If
        Return retval
    End Function
#End Region


    Public Event ListChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ListChangedEventArgs) Implements System.ComponentModel.IBindingList.ListChanged

    ''' <summary>
    ''' The setter locks only its own object. Changes made while frozen are never announced later,
    ''' and unfreezing raises no Reset.
    ''' </summary>
    Public Property FreezeRefreshEvents() As Boolean
        Get
            Return Me._freezeRefreshEvents
        End Get
        Set(ByVal Value As Boolean)
            SyncLock _freezeRefreshEventsLock
                Me._freezeRefreshEvents = Value

            End SyncLock
        End Set
    End Property

    Public Function IsInPrimaryTable(ByVal index As Integer) As Boolean Implements ITableProvider.IsInPrimaryTable
        Return Me.schema.IsInPrimaryTable(index)
    End Function

    Public Function GetSchema() As TableProviderShema Implements ITableProvider.GetSchema
        Return Me.schema
    End Function

    ''' <summary>
    ''' An empty relation name marks a primary-table column. The order of AddSchemaItem calls sets
    ''' each column's position in value arrays, and fieldIndex is a column ordinal in the primary
    ''' table or in the relation's parent table.
    ''' </summary>
    Public Sub AddSchemaItem(ByVal fieldIndex As Integer, ByVal Caption As String, ByVal ItemType As System.Type) Implements ITableProvider.AddSchemaItem
        schema.Add(String.Empty, fieldIndex, Caption, ItemType)
    End Sub

    Public Sub AddSchemaItem(ByVal relationName As String, ByVal fieldIndex As Integer, ByVal Caption As String, ByVal ItemType As System.Type) Implements ITableProvider.AddSchemaItem
        schema.Add(relationName, fieldIndex, Caption, ItemType)
    End Sub

    ''' <summary>
    ''' The setter applies Value only when the text, minus a trailing ASC or DESC, equals the
    ''' ColumnName of a schema column's primary-table field. Otherwise the view's sort is left as it
    ''' was. "Name  DESC " reduces to Name; "Name desc" is not stripped, because the pattern is
    ''' case-sensitive, so it matches no column; "A, B" matches no single name either.
    ''' </summary>
    Public Property Sort() As String Implements ITableProvider.Sort
        Get
            Return Me.primaryView.Sort
        End Get
        Set(ByVal Value As String)
            If Not Me.SupportsSorting Then
                Throw New InvalidOperationException("Sorting is disallowed at this time.")
            End If

            Dim oldVal As String = Me.primaryView.Sort

            SyncLock SyncRoot
                'Intento buscar dentro de las columnas
                'usado antes de setear sortColumn
                Dim str As String = Value
                ' Only a trailing ASC or DESC is the direction; a column name may hold those letters.
                str = System.Text.RegularExpressions.Regex.Replace(str, "\s(ASC|DESC)\s*$", "")
                str = Trim(str)
                Dim props As TableProviderPropertyDescriptor() = schema.ToArray
                For i As Integer = 0 To props.Length - 1
                    Dim descriptor As TableProviderPropertyDescriptor = props(i)
                    If Me.primaryTable.Columns(descriptor.FieldIndex).ColumnName = str Then
                        Me.primaryView.Sort = Value
                        sortColumn = i
                        Exit For
                    End If
                Next

            End SyncLock
            ' Raised outside the lock whenever the text differs from the old Sort, even when no
            ' column matched and the view's sort did not change.
            If oldVal <> Value Then 'sortExpression changed.
                RaiseEvent SortChanged()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Scans the view from the end, so in an unsorted, unfiltered view a just-added row is found on
    ''' the first step. Returns -1 when the view hides the row.
    ''' </summary>
    Private Function FindRow(ByVal row As DataRow) As Integer
        For i As Integer = Me.primaryView.Count - 1 To 0 Step -1
            If row Is Me.primaryView(i).Row Then
                Return i
            End If
        Next
        Return -1
    End Function

    ''' <summary>
    ''' Runs on the table, not the view, so only the filter argument selects rows and the view's
    ''' RowFilter has no effect; for example, Compute("Sum(Amount)", "Id &gt; 3").
    ''' </summary>
    Private Function Compute(ByVal expression As String, ByVal filter As String) As Object Implements ITableProvider.Compute
        Return Me.primaryTable.Compute(expression, filter)
    End Function

    ''' <summary>
    ''' ds is the table's DataSet, or Nothing when the table is not in one. The handlers attached
    ''' here let the table keep this provider reachable until Dispose removes them.
    ''' </summary>
    Public Sub New(ByVal dt As DataTable, Optional ByVal rethrowDataTableEvents As Boolean = True)

        Me.primaryTable = dt
        Me.ds = Me.primaryTable.DataSet
        Me.primaryView = New DataView(Me.primaryTable)
        Me.primaryView.RowStateFilter = DataViewRowState.CurrentRows
        Me._freezeRefreshEvents = False

        Me._rethrowDataTableEvents = rethrowDataTableEvents

        ' # Defino el timer que mean~tedra la tabla y el view de los cambios en la colecc de columnas
        columnsChangedTimer.AutoReset = False
        AddHandler Me.columnsChangedTimer.Elapsed, AddressOf columnsChangedTimer_Elapsed

        ' #Conectamos el comunciador de contingencias al deeecto column collection
        AddHandler Me.primaryTable.Columns.CollectionChanged, AddressOf primaryTable_Columns_CollectionChanging     ' Cuando se empieza el cambio
        AddHandler Me.primaryTable.Columns.CollectionChanged, AddressOf primaryTable_Columns_CollectionChanged     ' Cuando se acaba el cambio
        ' This second registration makes the handler run twice for each column change.
        AddHandler Me.primaryTable.Columns.CollectionChanged, AddressOf primaryTable_Columns_CollectionChanged

        If rethrowDataTableEvents Then
            AddHandler Me.primaryView.ListChanged, AddressOf primaryView_ListChanged

            ' Forwarded to ColumnChanging only when rethrowing is on, in the same way as the
            ' view's ListChanged.
            AddHandler Me.primaryTable.ColumnChanging, AddressOf PrimaryTable_ColumnChanging
        End If

    End Sub

End Class
