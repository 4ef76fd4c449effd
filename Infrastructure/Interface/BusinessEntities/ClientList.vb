Namespace [Interface].BusinessEntities

    ''' <summary>A bindable, sortable list of client entities that can be searched by property values.</summary>
    Public Class ClientList(Of T)
        Inherits BindingList(Of T)

        ''' <summary>
        ''' The property of the last sort, or Nothing when the list counts as unsorted; IsSortedCore
        ''' and SortPropertyCore both read it.
        ''' </summary>
        Private _sortProperty As PropertyDescriptor
        Private _sortDirection As ListSortDirection

        Public Sub New()
        End Sub

        Public Sub New(ByVal items As IEnumerable(Of T))
            ' The items are copied into a new List that becomes the inner list. They go in without
            ' passing InsertItem, so Watch is not set up for them here.
            MyBase.New(New List(Of T)(items))
        End Sub

        Public Sub SortList(ByVal propertyName As String, ByVal direction As ListSortDirection)
            ' The name is matched ignoring case and goes straight to ApplySortCore, without
            ' BindingList.ApplySort.
            ApplySortCore(TypeDescriptor.GetProperties(GetType(T)).Find(propertyName, True), direction)
        End Sub

        ''' <summary>
        ''' Fills result with every item whose properties equal all the filter's values; filter keys
        ''' are property names, matched ignoring case. An empty filter matches every item.
        ''' </summary>
        Public Sub FindIntheList(ByVal filter As Hashtable, ByVal result As ClientList(Of T))
            ' Clearing first makes result hold only this search's matches. Clear raises one Reset
            ' on result, and each Add raises ItemAdded.
            result.Clear()
            For Each item As T In Matches(filter)
                result.Add(item)
            Next
        End Sub

        ''' <summary>Sets item to the first match of the filter, or Nothing.</summary>
        Public Sub FindFirstInTheList(ByVal filter As Hashtable, ByRef item As T)
            ' FirstOrDefault leaves item as Nothing, the default of T, when no item matches.
            item = Matches(filter).FirstOrDefault()
        End Sub

        ''' <summary>
        ''' A value set through an item's property descriptor, as a bound grid sets it, raises
        ''' ItemChanged for that item, as .NET's BindingSource does for its current item.
        ''' </summary>
        Protected Overrides Sub InsertItem(ByVal index As Integer, ByVal item As T)
            MyBase.InsertItem(index, item)
            ' The item is watched only once it is in the list, so OnItemValueChanged can find its
            ' index.
            Watch(item, True)
        End Sub

        Protected Overrides Sub SetItem(ByVal index As Integer, ByVal item As T)
            ' The replaced item is unhooked first, so its later changes no longer raise events in
            ' this list.
            Watch(Me(index), False)
            MyBase.SetItem(index, item)
            Watch(item, True)
        End Sub

        Protected Overrides Sub RemoveItem(ByVal index As Integer)
            Watch(Me(index), False)
            MyBase.RemoveItem(index)
        End Sub

        Protected Overrides Sub ClearItems()
            ' Every item is unhooked before the inner list is emptied. Otherwise removed items
            ' would keep raising ItemChanged here.
            For Each item As T In Items
                Watch(item, False)
            Next
            MyBase.ClearItems()
        End Sub

        Private Sub Watch(ByVal item As T, ByVal watched As Boolean)
            If item Is Nothing Then Return
            ' Hooks or unhooks the ValueChanged of every property of T for this one item. Nothing
            ' items are skipped.
            For Each prop As PropertyDescriptor In TypeDescriptor.GetProperties(GetType(T))
                If watched Then prop.AddValueChanged(item, AddressOf OnItemValueChanged) Else prop.RemoveValueChanged(item, AddressOf OnItemValueChanged)
            Next
        End Sub

        Private Sub OnItemValueChanged(ByVal sender As Object, ByVal e As EventArgs)
            ' IndexOf finds the first position of the sender. An item held twice reports only its
            ' first index.
            OnListChanged(New ListChangedEventArgs(ListChangedType.ItemChanged, IndexOf(CType(sender, T))))
        End Sub

        Public Function ToArray() As T()
            ' Returns a new array of the items in their current order.
            Return Items.ToArray()
        End Function

        Private Function Matches(ByVal filter As Hashtable) As IEnumerable(Of T)
            Dim properties As PropertyDescriptorCollection = TypeDescriptor.GetProperties(GetType(T))
            ' Each key must name a property of T. Values compare with Object.Equals, so a boxed
            ' Integer 5 does not equal a Long 5. ToList runs the search once, giving a fixed set.
            Return Items.Where(Function(item) filter.Keys.Cast(Of String)().All(
                Function(key) Equals(properties.Find(key, True).GetValue(item), filter(key)))).ToList()
        End Function

        Protected Overrides ReadOnly Property SupportsSortingCore As Boolean
            Get
                Return True
            End Get
        End Property

        Protected Overrides ReadOnly Property IsSortedCore As Boolean
            Get
                Return _sortProperty IsNot Nothing
            End Get
        End Property

        Protected Overrides ReadOnly Property SortPropertyCore As PropertyDescriptor
            Get
                Return _sortProperty
            End Get
        End Property

        Protected Overrides ReadOnly Property SortDirectionCore As ListSortDirection
            Get
                Return _sortDirection
            End Get
        End Property

        Protected Overrides Sub ApplySortCore(ByVal prop As PropertyDescriptor, ByVal direction As ListSortDirection)
            ' OrderBy uses the default object comparer, so values must be comparable. It is
            ' stable: with values 3, 1, 2 the order becomes 1, 2, 3. Reverse then gives 3, 2, 1
            ' for descending.
            Dim sorted As List(Of T) = Items.OrderBy(Function(item) prop.GetValue(item)).ToList()
            If direction = ListSortDirection.Descending Then sorted.Reverse()
            _sortProperty = prop
            _sortDirection = direction
            ' The inner list is refilled directly, not through ClearItems or InsertItem, so watch
            ' hooks stay and no per-item events fire. One Reset follows.
            Items.Clear()
            sorted.ForEach(AddressOf Items.Add)
            OnListChanged(New ListChangedEventArgs(ListChangedType.Reset, -1))
        End Sub

        Protected Overrides Sub RemoveSortCore()
            ' Only the sort record is cleared; items keep their sorted order.
            _sortProperty = Nothing
        End Sub

    End Class

End Namespace
