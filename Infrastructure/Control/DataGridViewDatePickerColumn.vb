Namespace Control

    ''' <summary>A grid column whose cells show a date and edit it with a WICDateTimePicker.</summary>
    Public Class DataGridViewDatePickerColumn
        Inherits DataGridViewColumn

        Public Sub New()
            MyBase.New(New DataGridViewDatePickerCell())
        End Sub

        Public Property BindType As WICDateTimePicker.BindTypes
        ''' <summary>The date may be left empty: the picker's check box clears it.</summary>
        Public Property CanBeNull As Boolean
        Public Property CustomFormat As String
        Public Property DateType As WICDateTimePicker.DateTypes
        ''' <summary>False: dates are edited and kept in local time.</summary>
        Public Property UseUTC As Boolean

    End Class

    ''' <summary>Shows a DateTimeOffset in the column's format and reads an edited date back as local time.</summary>
    Public Class DataGridViewDatePickerCell
        Inherits DataGridViewTextBoxCell

        Public Overrides ReadOnly Property EditType As Type
            Get
                Return GetType(WICDateTimePicker)
            End Get
        End Property

        ''' <summary>The picker's formatted date when this cell set it up for editing.</summary>
        Private _setUpValue As Object

        Private ReadOnly Property Format As String
            Get
                Return CType(OwningColumn, DataGridViewDatePickerColumn).CustomFormat
            End Get
        End Property

        Protected Overrides Function GetFormattedValue(ByVal value As Object, ByVal rowIndex As Integer, ByRef cellStyle As DataGridViewCellStyle, ByVal valueTypeConverter As TypeConverter, ByVal formattedValueTypeConverter As TypeConverter, ByVal context As DataGridViewDataErrorContexts) As Object
            If TypeOf value Is DateTimeOffset Then Return CType(value, DateTimeOffset).DateTime.ToString(Format, CultureInfo.InvariantCulture)
            Return String.Empty
        End Function

        ''' <summary>
        ''' An edited date is read back as local time. A date left as the picker was set up keeps its stored
        ''' value, as .NET writes back only a cell the user changed; Mono's grid writes back every edit.
        ''' </summary>
        Public Overrides Function ParseFormattedValue(ByVal formattedValue As Object, ByVal cellStyle As DataGridViewCellStyle, ByVal formattedValueTypeConverter As TypeConverter, ByVal valueTypeConverter As TypeConverter) As Object
            If IsInEditMode AndAlso Equals(formattedValue, _setUpValue) Then Return Value
            If String.IsNullOrEmpty(CStr(formattedValue)) Then Return Nothing
            Return New DateTimeOffset(Date.ParseExact(CStr(formattedValue), Format, CultureInfo.InvariantCulture))
        End Function

        ''' <summary>Sets up the grid's picker; the text box cell's own set-up is left out, as Mono's would replace the picker.</summary>
        Public Overrides Sub InitializeEditingControl(ByVal rowIndex As Integer, ByVal initialFormattedValue As Object, ByVal dataGridViewCellStyle As DataGridViewCellStyle)
            Dim picker As WICDateTimePicker = CType(DataGridView.EditingControl, WICDateTimePicker)
            picker.Format = DateTimePickerFormat.Custom
            picker.CustomFormat = Format
            picker.ShowCheckBox = CType(OwningColumn, DataGridViewDatePickerColumn).CanBeNull
            picker.EditingControlFormattedValue = initialFormattedValue
            _setUpValue = picker.EditingControlFormattedValue
        End Sub

    End Class

    ''' <summary>The program's date picker; in a grid it is the editing control of a date cell.</summary>
    Public Class WICDateTimePicker
        Inherits DateTimePicker
        Implements IDataGridViewEditingControl

        Public Enum BindTypes
            DateBinding
        End Enum

        Public Enum DateTypes
            THE_REST
        End Enum

        Public Property EditingControlDataGridView As DataGridView Implements IDataGridViewEditingControl.EditingControlDataGridView
        Public Property EditingControlRowIndex As Integer Implements IDataGridViewEditingControl.EditingControlRowIndex
        Public Property EditingControlValueChanged As Boolean Implements IDataGridViewEditingControl.EditingControlValueChanged

        ''' <summary>The date in the picker's format, or empty text when the check box is cleared.</summary>
        Public Property EditingControlFormattedValue As Object Implements IDataGridViewEditingControl.EditingControlFormattedValue
            Get
                If ShowCheckBox AndAlso Not Checked Then Return String.Empty
                Return Value.ToString(CustomFormat, CultureInfo.InvariantCulture)
            End Get
            Set(ByVal formatted As Object)
                If String.IsNullOrEmpty(CStr(formatted)) Then
                    Checked = False
                Else
                    Value = Date.ParseExact(CStr(formatted), CustomFormat, CultureInfo.InvariantCulture)
                    Checked = True
                End If
            End Set
        End Property

        Public ReadOnly Property EditingPanelCursor As Cursor Implements IDataGridViewEditingControl.EditingPanelCursor
            Get
                Return Cursors.Default
            End Get
        End Property

        Public ReadOnly Property RepositionEditingControlOnValueChange As Boolean Implements IDataGridViewEditingControl.RepositionEditingControlOnValueChange
            Get
                Return False
            End Get
        End Property

        Public Function GetEditingControlFormattedValue(ByVal context As DataGridViewDataErrorContexts) As Object Implements IDataGridViewEditingControl.GetEditingControlFormattedValue
            Return EditingControlFormattedValue
        End Function

        Public Sub ApplyCellStyleToEditingControl(ByVal dataGridViewCellStyle As DataGridViewCellStyle) Implements IDataGridViewEditingControl.ApplyCellStyleToEditingControl
            Font = dataGridViewCellStyle.Font
        End Sub

        Public Function EditingControlWantsInputKey(ByVal keyData As Keys, ByVal dataGridViewWantsInputKey As Boolean) As Boolean Implements IDataGridViewEditingControl.EditingControlWantsInputKey
            Select Case keyData And Keys.KeyCode
                Case Keys.Left, Keys.Right, Keys.Up, Keys.Down, Keys.Home, Keys.End, Keys.Space
                    Return True
            End Select
            Return Not dataGridViewWantsInputKey
        End Function

        Public Sub PrepareEditingControlForEdit(ByVal selectAll As Boolean) Implements IDataGridViewEditingControl.PrepareEditingControlForEdit
        End Sub

        Protected Overrides Sub OnValueChanged(ByVal eventargs As EventArgs)
            EditingControlValueChanged = True
            If EditingControlDataGridView IsNot Nothing Then EditingControlDataGridView.NotifyCurrentCellDirty(True)
            MyBase.OnValueChanged(eventargs)
        End Sub

    End Class

End Namespace
