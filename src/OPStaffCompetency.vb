' Shows and edits one staff member's competency records in a grid. The Presenter setter injects a
' presenter and makes this form its view. BindData fills the user dropdown and points the binding
' sources at the presenter's lists, and FilterValues then copies the selected user's records from
' the full competency list into the filtered list the grid shows. Choosing another user refills
' that filtered list. Adding or removing rows changes both the filtered and the full list, and
' removed saved records are queued in a deleted list. Row editability and the add and remove
' buttons depend on whether a record's staff type matches the selected user's, and on the security
' rights read in OnShown.
Imports TALMEBEX.Staff.Interface.BusinessEntities
Imports TALMEBEX.Infrastructure.Interface
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports TALMEBEX.Infrastructure.Control
Imports TALMEBEX.CodeController.Interface.BusinessEntities
Imports TALMEBEX.OperationController.Interface.BusinessEntities

<Microsoft.Practices.CompositeUI.SmartParts.SmartPartAttribute()> _
Public Class OPStaffCompetency
Inherits TALMEBEX.Infrastructure.Layout.BaseClass_Form
Implements IStaffCompetencyTracking

Private _presenter As StaffCompetencyTrackingPresenter
''' <summary>
''' Stays False while BindData rewires the sources; FilterValues and the validation in
''' EditingControlShowing do nothing until it is True.
''' </summary>
Private _dataBind As Boolean = False
''' <summary>
''' Set from the add right of the "Staff Competency" unit. The remove button is also gated by this
''' flag wherever it is enabled.
''' </summary>
Private _btnSecurityAddEnabledStatus As Boolean = False
Private _btnSecurityRemoveEnabledStatus As Boolean = False
''' <summary>
''' True only when the clinic supervisor right allows it; SetUI and row removal re-enable the user
''' dropdown only when this is set.
''' </summary>
Private _cboUserSecurityEnabledStatus As Boolean = False
''' <summary>
''' Staff type code of the selected person, passed to CreateStaffCompetency for each new row.
''' </summary>
Private _userStaffTypeCd As String


Public Sub New()
    ' TopLevel must be False before the form can be hosted inside another control as a smart part.
    Me.TopLevel = False
    InitializeComponent()
    Me.grdCompetencyTracking.AddRowButton = btnAddRow
    Me.grdCompetencyTracking.RemoveRowButton = btnRemoveRow

End Sub


<Microsoft.Practices.ObjectBuilder.CreateNew()> _
Public WriteOnly Property Presenter() As StaffCompetencyTrackingPresenter
    Set(ByVal value As StaffCompetencyTrackingPresenter)
        _presenter = value
        ' The presenter needs the view reference before OnLoad calls OnViewReady.
        _presenter.View = Me
    End Set
End Property

Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
    ' The presenter is readied before the base Load runs, and the grid is styled after it.
    _presenter.OnViewReady()
    MyBase.OnLoad(e)
    Me.grdCompetencyTracking.SetGridStyle()

End Sub

Protected Overrides Sub OnShown(e As System.EventArgs)
    MyBase.OnShown(e)
    Dim myUnitAccess As IUnitAccess
    ' First Employee Dropdown
    myUnitAccess = _presenter.GetUnitAccess("Staff Competency - Clinic Supervisor")
    If Not myUnitAccess Is Nothing Then
        cboUserId.Enabled = myUnitAccess.CanExecute()
        _cboUserSecurityEnabledStatus = myUnitAccess.CanExecute()
        If myUnitAccess.CanExecute() Then
            Me.HeaderText = "Staff Competency"
        End If
    End If

    myUnitAccess = _presenter.GetUnitAccess("Staff Competency")
    If Not myUnitAccess Is Nothing Then
        btnAddRow.Enabled = myUnitAccess.CanAdd()
        _btnSecurityAddEnabledStatus = myUnitAccess.CanAdd()

    End If
    ' This replaces the value set above: adding needs both the add right and a non-empty staff
    ' type label, so a user with no staff type can never add rows.
    btnAddRow.Enabled = lblStaffTypeValue.Text <> "" AndAlso _btnSecurityAddEnabledStatus
    If Not Me.currentStaffCompetency Is Nothing Then
        ' Removal is allowed only when the current record's StaffType equals the employee's staff
        ' type. For example, an employee typed "RN" cannot remove an "LPN" record.
        Dim employeeStaffType As String = _presenter.Item(_presenter.StfpID)
        btnRemoveRow.Enabled = employeeStaffType = currentStaffCompetency.StaffType AndAlso _btnSecurityAddEnabledStatus
    Else
        btnRemoveRow.Enabled = False
    End If
    cboUserId.Focus()
End Sub

Public ReadOnly Property currentStaffCompetency() As cStaffCompetency
    Get
        Dim staffCompetency As cStaffCompetency = Nothing
        ' Returns Nothing when the source has been released by PrepareToClose or has no current
        ' row.
        If Not Me.bsStaffCompetencyTracking Is Nothing AndAlso Not Me.bsStaffCompetencyTracking.Current Is Nothing Then
            staffCompetency = CType(Me.bsStaffCompetencyTracking.Current, cStaffCompetency)
        End If
        Return staffCompetency
    End Get
End Property

Public Sub PrepareToClose() Implements IStaffCompetencyTracking.PrepareToClose
    ' List change events are switched off before each source is dropped, so handlers such as
    ' ListChanged no longer fire into the grid while the view closes.
    If Not Me.bsLevel Is Nothing Then
        Me.bsLevel.RaiseListChangedEvents = False
        Me.bsLevel = Nothing
    End If
    If Not Me.bsSkills Is Nothing Then
        Me.bsSkills.RaiseListChangedEvents = False
        Me.bsSkills = Nothing
    End If
    If Not Me.bsStaffCompetencyTracking Is Nothing Then
        Me.bsStaffCompetencyTracking.RaiseListChangedEvents = False
        Me.bsStaffCompetencyTracking = Nothing
    End If
End Sub

Public Sub BindData() Implements IStaffCompetencyTracking.BindData
    ' Keeps FilterValues and editing validation idle while the data sources are being reassigned.
    _dataBind = False
    ' Users are loaded first so cboUserId.SelectedValue is set when FilterValues builds its
    ' search.
    LoadUsers()
    ' Mono drops a DataMember given with a Type data source, so the sources take the lists themselves.
    bsStaffCompetencyTracking.DataSource = _presenter.Data.cFilteredStaffCompetencyList
    bsLevel.DataSource = _presenter.Level.cCodeList
    bsSkills.DataSource = _presenter.competencyType
    ' Mono's BindingSource refuses a sort before its list is set, so the designer's sort is set here.
    bsSkills.Sort = "StaffTypeCd"
    _dataBind = True
    ' Runs only after _dataBind is True; with the flag False, FilterValues would leave the grid
    ' detached from its source.
    FilterValues()
    readOnlyExistingItems()
End Sub


Public Sub SetFocus() Implements IStaffCompetencyTracking.SetFocus
    txtFocus.Focus()
End Sub

Public Sub refreshBindData() Implements IStaffCompetencyTracking.refreshBindData
    ' Re-points the source at the filtered list, refilters it, and recomputes the remove button
    ' against the staff type label.
    bsStaffCompetencyTracking.DataSource = _presenter.Data.cFilteredStaffCompetencyList
    FilterValues()
    readOnlyExistingItems()
    btnRemoveRow.Enabled = Not Me.currentStaffCompetency Is Nothing AndAlso Me.currentStaffCompetency.StaffType = lblStaffTypeValue.Text AndAlso _btnSecurityAddEnabledStatus
End Sub


Private ReadOnly Property IStaffCompetencyTracking_currentEntity() As cStaffCompetency Implements IStaffCompetencyTracking.currentEntity
    Get
        ' Unlike currentStaffCompetency, this has no null checks, so the binding source must still
        ' be assigned when it is called.
        Return CType(Me.bsStaffCompetencyTracking.Current, cStaffCompetency)
    End Get
End Property
''' <summary>
''' Used by the Presenter to set the cursor state for the view
''' </summary>
''' <param name="theCursor">The current cursor state to set for this view</param>
''' <remarks></remarks>
Public Sub SetCursor(ByVal theCursor As Cursor) Implements IStaffCompetencyTracking.SetCursor
    Me.Cursor = theCursor
End Sub

Private Sub FilterValues()
    ' The grid is detached while the filtered list is rebuilt. It stays detached when _dataBind is
    ' False.
    grdCompetencyTracking.DataSource = Nothing
    Dim currentSearch As New Hashtable()
    Dim stfpID As Guid = Guid.Empty
    If _dataBind = True Then
        If Not cboUserId.SelectedValue Is Nothing Then
            stfpID = CType(cboUserId.SelectedValue, Guid)
            ' The only search key is the selected person's ID, under "stfp_ID".
            currentSearch.Add("stfp_ID", stfpID)
        End If
        ' Writes the matches from the full list into the filtered list that
        ' bsStaffCompetencyTracking is bound to.
        _presenter.Data.cStaffCompetencyList.FindIntheList(currentSearch, _presenter.Data.cFilteredStaffCompetencyList)
        grdCompetencyTracking.DataSource = Me.bsStaffCompetencyTracking

        ' The filtered list was changed behind the binding source, so a reset makes the grid
        ' reread it; False keeps the column schema.
        Me.bsStaffCompetencyTracking.ResetBindings(False)
    End If
End Sub
Private Sub LoadUsers()
    Me.cboUserId.DisplayMember = "UserID"
    Me.cboUserId.ValueMember = "ID"
    Me.cboUserId.DataSource = _presenter.Users
    ' Preselects the presenter's person. The label gets the display staff type, and
    ' _userStaffTypeCd gets the code used for new rows.
    Me.cboUserId.SelectedValue = _presenter.StfpID
    Me.lblStaffTypeValue.Text = _presenter.Item(_presenter.StfpID)
    _userStaffTypeCd = _presenter.StaffPerson(_presenter.StfpID).StaffTypeCd
End Sub

Private Sub readOnlyExistingItems()
    Dim employeeStaffType As String
    ' Nothing is marked on an empty grid, so colStaffType keeps its state until rows exist.
    If Me.grdCompetencyTracking.RowCount > 0 AndAlso _presenter.Data.cFilteredStaffCompetencyList.Count > 0 Then
        For Each row As DataGridViewRow In grdCompetencyTracking.Rows
            employeeStaffType = _presenter.Item(Me.cboUserId.SelectedValue)
            ' A row is editable only when its staff type cell text equals the selected user's
            ' staff type. For example, "RN" against "RN" stays editable, and "LPN" against "RN"
            ' becomes read-only.
            row.ReadOnly = Not (row.Cells(Me.colStaffType.Name).Value.ToString() = employeeStaffType)
        Next
        colStaffType.ReadOnly = True
    End If
End Sub

Private Sub SetUI(ByVal staffcompetency As cStaffCompetency)
    ' Validates the binding source's current record rather than the argument. While that row is
    ' invalid, the user dropdown is disabled, but only for users who hold the supervisor right.
    Dim rowValid As Boolean = _presenter.Validate(currentStaffCompetency)
    grdCompetencyTracking.RowValid = rowValid
    If _cboUserSecurityEnabledStatus Then
        Me.cboUserId.Enabled = rowValid
    End If
End Sub
Private Sub bsStaffCompetencyTracking_AddingNew(ByVal sender As Object, ByVal e As System.ComponentModel.AddingNewEventArgs) Handles bsStaffCompetencyTracking.AddingNew
    ' A new record takes the selected user's staff type code and label text, the presenter's user
    ' name and the selected person ID.
    e.NewObject = _presenter.CreateStaffCompetency(_userStaffTypeCd, Me.lblStaffTypeValue.Text, _presenter.UserName, Me.cboUserId.SelectedValue)
    ' The binding source adds only to the filtered list. Adding the record to the full list as
    ' well keeps it when the filtered list is rebuilt for another user.
    _presenter.Data.cStaffCompetencyList.Add(CType(e.NewObject, cStaffCompetency))
End Sub

Private Sub bsStaffCompetencyTracking_ListChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ListChangedEventArgs) Handles bsStaffCompetencyTracking.ListChanged
    ' Skips events raised before the presenter is injected, and events on an empty filtered list.
    If Not _presenter Is Nothing AndAlso _presenter.Data.cFilteredStaffCompetencyList.Count > 0 Then
        ' Only additions and edits re-run validation; deletions and resets do not.
        If e.ListChangedType = System.ComponentModel.ListChangedType.ItemAdded OrElse e.ListChangedType = System.ComponentModel.ListChangedType.ItemChanged Then
            SetUI(currentStaffCompetency)
        End If
    End If
End Sub

Private Sub bsStaffCompetencyTracking_PositionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles bsStaffCompetencyTracking.PositionChanged
    ' Mono's currency manager reports a new, filled list at position -1 before it moves to the
    ' first row, and Current throws there.
    If Me.bsStaffCompetencyTracking.Position >= 0 AndAlso Not Me.bsStaffCompetencyTracking.Current Is Nothing Then
        Dim employeeStaffType As String = _presenter.Item(Me.cboUserId.SelectedValue)
        Dim myCurrentStaffCompetency As cStaffCompetency = CType(Me.bsStaffCompetencyTracking.Current, cStaffCompetency)
        btnRemoveRow.Enabled = myCurrentStaffCompetency.StaffType = employeeStaffType AndAlso _btnSecurityAddEnabledStatus
    End If

End Sub

Private Sub btnAddRow_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAddRow.Click

    SetFocus()
    ' A new row is added only while the current row is valid, so at most one invalid row is
    ' pending at a time.
    If grdCompetencyTracking.RowValid Then
        bsStaffCompetencyTracking.AddNew()
        btnRemoveRow.Enabled = True
        ' Moves to the new row's skill column and opens its editor, which raises
        ' EditingControlShowing to fill the skill list.
        Me.grdCompetencyTracking.CurrentCell = Me.grdCompetencyTracking(Me.colSkill.Index, Me.grdCompetencyTracking.CurrentCell.RowIndex)
        Me.grdCompetencyTracking.BeginEdit(True)
    End If
    If Not Me.currentStaffCompetency Is Nothing AndAlso grdCompetencyTracking.RowEditing > -1 Then
        SetUI(currentStaffCompetency)
        Me.grdCompetencyTracking.CurrentCell = Me.grdCompetencyTracking(Me.colStaffType.Index, Me.grdCompetencyTracking.CurrentCell.RowIndex)
        Me.grdCompetencyTracking.Enabled = True
    End If
    ' Reapplies read-only marking so the new row's editability matches its staff type.
    readOnlyExistingItems()

End Sub


Private Sub btnRemoveRow_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRemoveRow.Click
    Dim toDelete As Boolean = _presenter.GetDeleteConfirmation("Staff Competency record")
    If toDelete Then
        ' The index is captured before removal so it can be compared with the grid's editing row
        ' afterwards.
        Dim rowIndex As Integer = Me.grdCompetencyTracking.CurrentRow.Index

        Dim current As cStaffCompetency = CType(Me.bsStaffCompetencyTracking.Current, cStaffCompetency)
        If Not current Is Nothing Then
            ' Only records that are not new are queued for deletion; a new record is simply
            ' dropped.
            If Not current.isNew Then
                _presenter.Data.cStaffCompetencyDeletedList.Add(current)
            End If
            bsStaffCompetencyTracking.RemoveCurrent()
            ' The record is removed from the full list too, so refiltering does not bring it back.
            _presenter.Data.cStaffCompetencyList.Remove(current)
            _presenter.ClearMessages()
        End If
        ' If the removed row was the invalid row being edited, the grid is marked valid again and
        ' the user dropdown is unlocked.
        If Not Me.grdCompetencyTracking.RowValid AndAlso rowIndex = Me.grdCompetencyTracking.RowEditing Then
            grdCompetencyTracking.RowValid = True
            If _cboUserSecurityEnabledStatus Then
                Me.cboUserId.Enabled = Me.grdCompetencyTracking.RowValid
                Me.cboUserId.Focus()
            End If
            _presenter.ClearMessages()
        End If
        Me.readOnlyExistingItems()
        Dim staffCompetency As cStaffCompetency = CType(Me.bsStaffCompetencyTracking.Current, cStaffCompetency)
        If Not staffCompetency Is Nothing Then
            ' Recomputes the remove button for the row that became current after removal; with no
            ' row left, the button is disabled.
            Me.btnRemoveRow.Enabled = (staffCompetency.StaffType = _presenter.Item(Me.cboUserId.SelectedValue)) AndAlso _btnSecurityAddEnabledStatus
        Else
            Me.btnRemoveRow.Enabled = False
        End If
    End If
End Sub
''' <summary>
''' prints the Staff Competency report(the staff type, filter member & date and the details report)
''' </summary>
''' <param name="sender">Control that raised the event</param>
''' <param name="e">Event arguments</param>
''' <remarks></remarks>
Private Sub btnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrint.Click
    Dim myParameters As New Hashtable()
    ' The report gets the selected person's ID as a string and the local standard time zone name.
    myParameters.Add("@stfpID", Me.cboUserId.SelectedValue.ToString())
    myParameters.Add("@TimeZoneName", System.TimeZone.CurrentTimeZone.StandardName)
    _presenter.generateReport(40, myParameters)
End Sub
Private Sub cboUserId_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboUserId.SelectedIndexChanged
    ' Index -1, which occurs while the list is being rebound, is ignored.
    If Me.cboUserId.SelectedIndex >= 0 Then
        Me.lblStaffTypeValue.Text = _presenter.Item(Me.cboUserId.SelectedValue)
        _userStaffTypeCd = _presenter.StaffPerson(Me.cboUserId.SelectedValue).StaffTypeCd
        ' The filtered list is cleared before the search, unlike in FilterValues, so the previous
        ' user's rows do not remain.
        _presenter.Data.cFilteredStaffCompetencyList.Clear()
        Dim currentSearch As New Hashtable()
        currentSearch.Add("stfp_ID", Me.cboUserId.SelectedValue)
        _presenter.Data.cStaffCompetencyList.FindIntheList(currentSearch, _presenter.Data.cFilteredStaffCompetencyList)
        ' Refreshing the currency manager makes the grid show the refilled list.
        bsStaffCompetencyTracking.CurrencyManager.Refresh()
        Me.readOnlyExistingItems()
        btnAddRow.Enabled = lblStaffTypeValue.Text <> "" AndAlso _btnSecurityAddEnabledStatus
        btnRemoveRow.Enabled = Not Me.currentStaffCompetency Is Nothing AndAlso Me.currentStaffCompetency.StaffType = lblStaffTypeValue.Text AndAlso _btnSecurityAddEnabledStatus
    End If
End Sub

Private Sub grdCompetencyTracking_RowEnter(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grdCompetencyTracking.RowEnter
    If Me.grdCompetencyTracking.RowCount > 0 AndAlso e.RowIndex >= 0 AndAlso grdCompetencyTracking.RowValid Then
        ' Uses the ReadOnly flag set by readOnlyExistingItems. The button is left unchanged while
        ' the current row is invalid.
        btnRemoveRow.Enabled = Not Me.grdCompetencyTracking.Rows(e.RowIndex).ReadOnly AndAlso _btnSecurityAddEnabledStatus
    End If
End Sub

Private Sub grdCompetencyTracking_EditingControlShowing(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs) Handles grdCompetencyTracking.EditingControlShowing
    If _dataBind = True Then
        ' Each time an editor opens after binding, the grid's RowValid is refreshed from the
        ' current record.
        grdCompetencyTracking.RowValid = _presenter.Validate(currentStaffCompetency)
    End If
    If TypeOf Me.grdCompetencyTracking.EditingControl Is ComboBox Then
        Dim cmbo As ComboBox = CType(Me.grdCompetencyTracking.EditingControl, ComboBox)
        Select Case Me.grdCompetencyTracking.CurrentCell.ColumnIndex
            Case Me.colSkill.Index
                cmbo.DisplayMember = "Title"
                cmbo.ValueMember = "Title"
                Dim myList As New ClientList(Of cCompetencyType)
                Dim searchParameters As New Hashtable()
                ' Offers only competency types of the selected person's staff type code whose
                ' Status is "A".
                searchParameters.Add("StaffTypeCd", _presenter.StaffPerson(Me.cboUserId.SelectedValue).StaffTypeCd)
                searchParameters.Add("Status", "A")
                _presenter.competencyType.FindIntheList(searchParameters, myList)

                If Not myList Is Nothing Then
                    ' A new cCompetencyType is put at index 0 unless the list is empty or its
                    ' first item's ID is already Guid.Empty.
                    If myList.Count > 0 AndAlso myList(0).ID <> Guid.Empty Then
                        Dim myCompetencyType As New cCompetencyType()
                        myList.Insert(0, myCompetencyType)
                    End If
                    ' ValueMember is Title, so the cell stores the title text, not an ID.
                    cmbo.DataSource = myList

                End If
                If _dataBind Then
                    SetUI(CType(grdCompetencyTracking.Rows(Me.grdCompetencyTracking.CurrentCell.RowIndex).DataBoundItem, cStaffCompetency))
                End If
            Case Me.colLevel.Index
                ' The cell's current code is read before the level source is switched to the
                ' active list.
                Dim currentCode As cCode = CType(cmbo.SelectedItem, cCode)
                Me.bsLevel.DataSource = _presenter.LevelActive.cCodeList
                ' A code with status "D" is not reselected; the first entry is selected instead.
                If currentCode.Status <> "D" Then
                    cmbo.SelectedItem = currentCode
                Else
                    cmbo.SelectedIndex = 0
                End If
        End Select
    End If
    If TypeOf Me.grdCompetencyTracking.EditingControl Is TextBox Then
        If Me.grdCompetencyTracking.CurrentCell.ColumnIndex = Me.colDay.Index Then
            ' The day column editor is limited to integer input.
            extBase.SetValueType(grdCompetencyTracking.EditingControl, AcceptedType.IntegerValue)

        End If
    End If
End Sub

End Class
