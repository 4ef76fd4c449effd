Namespace Control

    ''' <summary>The kind of value an input control takes.</summary>
    Public Enum AcceptedType
        StringValue
        IntegerValue
    End Enum

    ''' <summary>The program's combo box, with the settings its designer sets.</summary>
    Public Class WICComboBox
        Inherits ComboBox

        Public Property AllowNull As Boolean
        Public Property MyActiveList As Object
        Public Property MyList As Object
        Public Property [ReadOnly] As Boolean
        Public Property Type As AcceptedType
    End Class

    ''' <summary>
    ''' The program's grid. RowValid is False while the row being edited breaks its rules;
    ''' RowEditing is the index of the row whose edit began last, or -1.
    ''' </summary>
    Public Class WICDataGridView
        Inherits DataGridView

        Public Property AddRowButton As Button
        Public Property RemoveRowButton As Button
        Public Property RowValid As Boolean = True
        Public Property RowEditing As Integer = -1

        Private _binding As BindingSource
        Private _adding As Boolean

        ''' <summary>
        ''' A row added through the grid's binding source becomes the current row, as in .NET;
        ''' Mono's BindingSource.AddNew leaves the current row where it was.
        ''' </summary>
        Protected Overrides Sub OnDataSourceChanged(ByVal e As EventArgs)
            If _binding IsNot Nothing Then
                RemoveHandler _binding.AddingNew, AddressOf OnAddingNew
                RemoveHandler _binding.ListChanged, AddressOf OnBindingListChanged
            End If
            _binding = TryCast(DataSource, BindingSource)
            If _binding IsNot Nothing Then
                AddHandler _binding.AddingNew, AddressOf OnAddingNew
                AddHandler _binding.ListChanged, AddressOf OnBindingListChanged
            End If
            MyBase.OnDataSourceChanged(e)
        End Sub

        Private Sub OnAddingNew(ByVal sender As Object, ByVal e As AddingNewEventArgs)
            _adding = True
        End Sub

        Private Sub OnBindingListChanged(ByVal sender As Object, ByVal e As ListChangedEventArgs)
            If _adding AndAlso e.ListChangedType = ListChangedType.ItemAdded Then
                _adding = False
                CurrentCell = Me(If(CurrentCell Is Nothing, 0, CurrentCell.ColumnIndex), e.NewIndex)
            End If
        End Sub

        ''' <summary>A combo cell shows the display text of the item whose value it holds, as in .NET; Mono's shows the value.</summary>
        Protected Overrides Sub OnCellFormatting(ByVal e As DataGridViewCellFormattingEventArgs)
            Dim column As DataGridViewComboBoxColumn = TryCast(Columns(e.ColumnIndex), DataGridViewComboBoxColumn)
            Dim item As Object = If(column Is Nothing, Nothing, FindItem(column, column.ValueMember, e.Value))
            If item IsNot Nothing Then
                e.Value = MemberValue(item, column.DisplayMember)
                e.FormattingApplied = True
            End If
            MyBase.OnCellFormatting(e)
        End Sub

        ''' <summary>A combo cell takes the value of the item picked, as in .NET; Mono's takes its display text.</summary>
        Protected Overrides Sub OnCellValueChanged(ByVal e As DataGridViewCellEventArgs)
            Dim column As DataGridViewComboBoxColumn = TryCast(Columns(e.ColumnIndex), DataGridViewComboBoxColumn)
            If column IsNot Nothing AndAlso e.RowIndex >= 0 Then
                Dim cell As DataGridViewCell = Me(e.ColumnIndex, e.RowIndex)
                Dim item As Object = FindItem(column, column.DisplayMember, cell.Value)
                If item IsNot Nothing AndAlso FindItem(column, column.ValueMember, cell.Value) Is Nothing Then cell.Value = MemberValue(item, column.ValueMember)
            End If
            MyBase.OnCellValueChanged(e)
        End Sub

        ''' <summary>
        ''' A combo cell's editor starts on the cell's own item (the first entry when the list lacks it)
        ''' before EditingControlShowing is raised, as in .NET; Mono's starts where its list's position is.
        ''' </summary>
        Protected Overrides Sub OnEditingControlShowing(ByVal e As DataGridViewEditingControlShowingEventArgs)
            Dim column As DataGridViewComboBoxColumn = TryCast(Columns(CurrentCell.ColumnIndex), DataGridViewComboBoxColumn)
            Dim editor As ComboBox = TryCast(e.Control, ComboBox)
            If column IsNot Nothing AndAlso editor IsNot Nothing AndAlso editor.Items.Count > 0 Then
                Dim item As Object = FindItem(column, column.ValueMember, CurrentCell.Value)
                editor.SelectedIndex = If(item Is Nothing, 0, Math.Max(0, editor.Items.IndexOf(item)))
            End If
            MyBase.OnEditingControlShowing(e)
        End Sub

        Private Shared Function FindItem(ByVal column As DataGridViewComboBoxColumn, ByVal member As String, ByVal value As Object) As Object
            If column.DataSource Is Nothing OrElse value Is Nothing Then Return Nothing
            Return CType(column.DataSource, IEnumerable).Cast(Of Object)().FirstOrDefault(Function(item) Equals(MemberValue(item, member), value))
        End Function

        Private Shared Function MemberValue(ByVal item As Object, ByVal member As String) As Object
            Return TypeDescriptor.GetProperties(item).Find(member, True).GetValue(item)
        End Function

        Protected Overrides Sub OnCellBeginEdit(ByVal e As DataGridViewCellCancelEventArgs)
            RowEditing = e.RowIndex
            MyBase.OnCellBeginEdit(e)
        End Sub

        ''' <summary>The program's grid look. Hidden columns take no share of a filled width (Mono's grid gives them one).</summary>
        Public Sub SetGridStyle()
            ColumnHeadersDefaultCellStyle.Font = New Font(ColumnHeadersDefaultCellStyle.Font, FontStyle.Bold)
            BorderStyle = Windows.Forms.BorderStyle.FixedSingle
            For Each column As DataGridViewColumn In Columns.Cast(Of DataGridViewColumn)().Where(Function(c) Not c.Visible)
                column.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
            Next
        End Sub
    End Class

    ''' <summary>Input rules for controls: whole numbers only, with or without a sign, up to a length.</summary>
    Public Class WICExtender
        Inherits Component

        Private ReadOnly _canBeNegative As New Dictionary(Of Windows.Forms.Control, Boolean)
        Private ReadOnly _integerLength As New Dictionary(Of Windows.Forms.Control, Byte)

        ''' <summary>A required field's label is marked with an asterisk.</summary>
        Public Sub SetRequired(ByVal control As Windows.Forms.Control, ByVal required As Boolean)
            If required Then control.Text &= " *"
        End Sub

        Public Sub SetCanBeNegative(ByVal control As Windows.Forms.Control, ByVal canBeNegative As Boolean)
            _canBeNegative(control) = canBeNegative
        End Sub

        ''' <summary>The most digits a whole number may have; 0 for no limit.</summary>
        Public Sub SetIntegerLength(ByVal control As Windows.Forms.Control, ByVal length As Byte)
            _integerLength(control) = length
        End Sub

        Public Sub SetValueType(ByVal control As Windows.Forms.Control, ByVal valueType As AcceptedType)
            RemoveHandler control.KeyPress, AddressOf IntegerKeyPress
            If valueType = AcceptedType.IntegerValue Then AddHandler control.KeyPress, AddressOf IntegerKeyPress
        End Sub

        Private Sub IntegerKeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs)
            Dim box As TextBoxBase = CType(sender, TextBoxBase)
            Dim length As Byte = 0
            Dim canBeNegative As Boolean = False
            _integerLength.TryGetValue(box, length)
            _canBeNegative.TryGetValue(box, canBeNegative)
            Dim digit As Boolean = Char.IsDigit(e.KeyChar) AndAlso (length = 0 OrElse box.Text.Length - box.SelectionLength < length)
            e.Handled = Not (Char.IsControl(e.KeyChar) OrElse digit OrElse (e.KeyChar = "-"c AndAlso canBeNegative AndAlso box.SelectionStart = 0))
        End Sub
    End Class

End Namespace
