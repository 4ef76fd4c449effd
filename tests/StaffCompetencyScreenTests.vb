Imports Microsoft.Practices.CompositeUI
Imports TALMEBEX.Services
Imports TALMEBEX.Services.Operations.BusinessObjects
Imports TALMEBEX.Shell
Imports TALMEBEX.Staff
Imports TALMEBEX.UserController.Interface.BusinessEntities

''' <summary>Jobs 1 to 4: load the module, open the screen, permissions on show, filter by employee.</summary>
Public Class StaffCompetencyScreenTests
    Implements IDisposable

    ''' <summary>
    ''' These staff IDs are chosen through the employee list's SelectedValue in the filtering tests.
    ''' </summary>
    Private Shared ReadOnly BJones As New Guid("00000000-0000-0000-0000-0000000000a2")
    Private Shared ReadOnly CWhite As New Guid("00000000-0000-0000-0000-0000000000a3")
    Private Shared ReadOnly DGreen As New Guid("00000000-0000-0000-0000-0000000000a4")
    ''' <summary>
    ''' _shell is assigned inside each test because the theory signs in different users. Dispose
    ''' assumes every test has assigned it.
    ''' </summary>
    Private _shell As ShellForm

    Public Sub Dispose() Implements IDisposable.Dispose
        _shell.Dispose()
    End Sub

    <Fact>
    Public Sub LoadRunsTheModuleControllerInAChildWorkItem()
        _shell = StartShell("asmith")

        ' Loading the module creates exactly one child work item. Its controller points back to
        ' that child, and its parent is the shell's root work item.
        Dim child As ControlledWorkItem(Of ModuleController) = Assert.IsType(Of ControlledWorkItem(Of ModuleController))(_shell.WorkItem.WorkItems.Single())
        Assert.Same(child, child.Controller.WorkItem)
        Assert.Same(_shell.WorkItem, child.Parent)
    End Sub

    <Fact>
    Public Sub OpeningShowsTheSignedInUsersCompetenciesInTheMainWorkspace()
        _shell = StartShell("asmith")
        ' The recorder is added before the screen opens so it captures the status messages raised
        ' while loading.
        Dim status As StatusRecorder = _shell.WorkItem.Items.AddNew(Of StatusRecorder)()

        Dim view As OPStaffCompetency = OpenStaffCompetency(_shell)

        Assert.Equal("Staff Competency", view.ViewName)
        Assert.Equal({"Getting Staff Competency...", "Ready"}, status.Messages)
        Dim users As ComboBox = Find(Of ComboBox)(view, "cboUserId")
        ' The employee list holds cStaffPerson items, and all four users are expected in this
        ' order.
        Assert.Equal({"asmith", "bjones", "cwhite", "dgreen"}, users.Items.Cast(Of cStaffPerson)().Select(Function(p) p.UserID))
        Assert.Equal("asmith", users.Text)
        Assert.Equal("Registered Nurse", Find(Of Label)(view, "lblStaffTypeValue").Text)
        ' Each expected entry joins a grid row's staff type, skill and level with pipes.
        Assert.Equal({"Registered Nurse|IV Therapy|3", "Registered Nurse|Wound Care|4", "Licensed Practical Nurse|Vital Signs|2"}, Rows(view))
        Assert.Equal("bjones", Grid(view).Rows(0).Cells("colUpdatedBy").Value)
        ' The level column shows a name rather than the stored code: row 0's level is "3" in the
        ' row strings above, but its formatted cell reads "Expert".
        Assert.Equal("Expert", Grid(view)(2, 0).FormattedValue)
        Assert.InRange(Grid(view).Columns("colUpdatedBy").Width, 50, Grid(view).Width)
        Assert.Contains("&Save", _shell.MainToolStrip.Items.Cast(Of ToolStripItem)().Select(Function(i) i.Text))
        ' The status bar must already carry a message starting with "The system will be down" once
        ' the screen is open.
        Assert.Contains(_shell.MainStatus.Items.Cast(Of ToolStripItem)(), Function(i) i.Text.StartsWith("The system will be down"))
    End Sub

    ''' <summary>
    ''' asmith has both rights, bjones can add rows but cannot change employee, and cwhite has
    ''' neither.
    ''' </summary>
    <Theory>
    <InlineData("asmith", True, True)>
    <InlineData("bjones", False, True)>
    <InlineData("cwhite", False, False)>
    Public Sub PermissionsEnableTheEmployeeListAndAddRow(ByVal userID As String, ByVal listEnabled As Boolean, ByVal addEnabled As Boolean)
        _shell = StartShell(userID)

        Dim view As OPStaffCompetency = OpenStaffCompetency(_shell)

        Assert.Equal(listEnabled, Find(Of ComboBox)(view, "cboUserId").Enabled)
        Assert.Equal(addEnabled, Find(Of Button)(view, "btnAddRow").Enabled)
    End Sub

    <Fact>
    Public Sub WithoutTheAddRightNoRowCanBeRemoved()
        _shell = StartShell("cwhite")
        ' The test saves a second row for cwhite through OperationProxy before opening, so the
        ' grid has a row 1 to select.
        Dim vitalSigns As New StaffCompetency With {.isNew = True, .Stfp_ID = CWhite, .ModifyStfpID = CWhite,
            .Competency_ID = New Guid("00000000-0000-0000-0000-0000000000b5"), .CompetencyLevelCd = "2"}
        Call New OperationProxy().SaveStaff(New StaffDatasetEntity With {.StaffCompetencyList = {vitalSigns}})
        Dim view As OPStaffCompetency = OpenStaffCompetency(_shell)
        Assert.False(Find(Of Button)(view, "btnRemoveRow").Enabled)

        ' Even when the selected row is editable, a user without the add right still cannot remove
        ' it.
        Grid(view).CurrentCell = Grid(view)(0, 1)

        Assert.False(Grid(view).Rows(1).ReadOnly)
        Assert.False(Find(Of Button)(view, "btnRemoveRow").Enabled)
    End Sub

    <Fact>
    Public Sub PickingAnEmployeeShowsTheirRowsAndStaffType()
        _shell = StartShell("asmith")
        Dim view As OPStaffCompetency = OpenStaffCompetency(_shell)
        Dim users As ComboBox = Find(Of ComboBox)(view, "cboUserId")

        ' Setting SelectedValue reloads both the staff type label and the grid for that employee.
        users.SelectedValue = CWhite

        Assert.Equal("Licensed Practical Nurse", Find(Of Label)(view, "lblStaffTypeValue").Text)
        Assert.Equal({"Licensed Practical Nurse|Medication Administration|1"}, Rows(view))
        ' cwhite's row matches her own staff type, so it stays editable.
        Assert.False(Grid(view).Rows(0).ReadOnly)

        users.SelectedValue = BJones
        Assert.Equal({"Registered Nurse|Wound Care|2"}, Rows(view))
    End Sub

    <Fact>
    Public Sub RowsOfAnotherStaffTypeAreReadOnlyAndCannotBeRemoved()
        _shell = StartShell("asmith")

        Dim view As OPStaffCompetency = OpenStaffCompetency(_shell)

        ' asmith is a Registered Nurse, so only the third row, a Licensed Practical Nurse
        ' competency, is read-only. Selecting that row disables remove.
        Assert.Equal({False, False, True}, Grid(view).Rows.Cast(Of DataGridViewRow)().Select(Function(r) r.ReadOnly))
        Assert.True(Find(Of Button)(view, "btnRemoveRow").Enabled)
        Grid(view).CurrentCell = Grid(view)(0, 2)
        Assert.False(Find(Of Button)(view, "btnRemoveRow").Enabled)
    End Sub

    <Fact>
    Public Sub AnEmployeeWithoutStaffTypeCannotGetRows()
        _shell = StartShell("asmith")
        Dim view As OPStaffCompetency = OpenStaffCompetency(_shell)

        ' dgreen has no staff type, so the label is blank, no rows load and adding is disabled.
        Find(Of ComboBox)(view, "cboUserId").SelectedValue = DGreen

        Assert.Equal("", Find(Of Label)(view, "lblStaffTypeValue").Text)
        Assert.Empty(Rows(view))
        Assert.False(Find(Of Button)(view, "btnAddRow").Enabled)
    End Sub

End Class
