Imports TALMEBEX.CodeController.Interface.BusinessEntities
Imports TALMEBEX.Infrastructure.Control
Imports TALMEBEX.OperationController.Interface.BusinessEntities
Imports TALMEBEX.Shell
Imports TALMEBEX.Staff
Imports TALMEBEX.Staff.Interface.BusinessEntities

''' <summary>Jobs 5 and 6: add a row, remove a row.</summary>
Public Class EditingTests
    Implements IDisposable

    ''' <summary>
    ''' Staff-person ID chosen in the employee list; the row added for that employee must carry it
    ''' in its StfpID column.
    ''' </summary>
    Private Shared ReadOnly CWhite As New Guid("00000000-0000-0000-0000-0000000000a3")
    ''' <summary>
    ''' IDs of stored competency rows: D1 backs grid row 0 and D2 grid row 1, as the date, level and
    ''' remove tests match them in Stored() after Save.
    ''' </summary>
    Private Shared ReadOnly D1 As New Guid("00000000-0000-0000-0000-0000000000d1")
    Private Shared ReadOnly D2 As New Guid("00000000-0000-0000-0000-0000000000d2")
    ''' <summary>
    ''' xUnit builds a new instance for each test, so every test gets its own shell from StartShell,
    ''' which calls BackEnd.Load before starting the program, and its own Staff Competency view.
    ''' </summary>
    Private ReadOnly _shell As ShellForm = StartShell("asmith")
    Private ReadOnly _view As OPStaffCompetency = OpenStaffCompetency(_shell)

    ''' <summary>
    ''' Runs after each test and disposes that test's shell, so no form carries over into the next
    ''' test.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        _shell.Dispose()
    End Sub

    <Fact>
    Public Sub AddRowMakesARowForTheEmployeeThatBlocksTheNextUntilComplete()
        Find(Of ComboBox)(_view, "cboUserId").SelectedValue = CWhite

        Find(Of Button)(_view, "btnAddRow").PerformClick()

        ' Rows renders Staff Type|Skill|Level code: the new row takes the employee's staff type
        ' and leaves skill and level empty, so both required messages appear and the grid reports
        ' the row invalid.
        Assert.Equal({"Licensed Practical Nurse|Medication Administration|1", "Licensed Practical Nurse||"}, Rows(_view))
        Assert.Equal("asmith", Grid(_view).Rows(1).Cells("colUpdatedBy").Value)
        Assert.Equal(CWhite, Grid(_view).Rows(1).Cells("StfpIDDataGridViewTextBoxColumn").Value)
        Assert.Equal({"Skill is required.", "Level is required."}, Messages(_shell))
        Assert.False(Grid(_view).RowValid)

        ' A second Add Row while the new row is invalid must not add another row.
        Find(Of Button)(_view, "btnAddRow").PerformClick()
        Assert.Equal(2, Grid(_view).RowCount)

        ' Index 1 is the first real entry, since each combo list starts blank; filling skill, then
        ' level, clears the messages and lets the next Add Row succeed.
        Pick(_view, 1, 1, 1)
        Pick(_view, 2, 1, 1)
        Assert.Empty(Messages(_shell))
        Find(Of Button)(_view, "btnAddRow").PerformClick()
        Assert.Equal(3, Grid(_view).RowCount)
    End Sub

    <Fact>
    Public Sub ANewRowOffersActiveSkillsOfItsStaffTypeActiveLevelsAndWholeDays()
        Find(Of Button)(_view, "btnAddRow").PerformClick()

        Dim skills As ComboBox = CType(EditCell(_view, 1, 3), ComboBox)
        ' The skill combo is bound to cCompetencyType objects, so titles are read through its
        ' DataSource rather than Items.
        Assert.Equal({"", "IV Therapy", "Wound Care"}, CType(skills.DataSource, IEnumerable).Cast(Of cCompetencyType)().Select(Function(c) c.Title))
        Dim levels As ComboBox = CType(EditCell(_view, 2, 3), ComboBox)
        Assert.Equal({"", "Beginner", "Competent", "Expert"}, levels.Items.Cast(Of cCode)().Select(Function(c) c.LongDc))
        Assert.Equal(0, levels.SelectedIndex)
        Dim day As TextBox = CType(EditCell(_view, 4, 3), TextBox)
        ' Column 4, the Day # cell, swallows a letter and lets a digit through.
        Assert.True(KeyPressHandled(day, "x"c))
        Assert.False(KeyPressHandled(day, "7"c))
    End Sub

    <Fact>
    Public Sub CompletingTheRowInTheGridEnablesTheEmployeeListAgain()
        Find(Of Button)(_view, "btnAddRow").PerformClick()
        Assert.False(Find(Of ComboBox)(_view, "cboUserId").Enabled)

        ' Filling skill and level of new row 3 is enough to enable the employee list again.
        Pick(_view, 1, 3, 1)
        Pick(_view, 2, 3, 1)

        Assert.True(Find(Of ComboBox)(_view, "cboUserId").Enabled)
    End Sub

    <Fact>
    Public Sub TheDateCellSetsAndClearsTheCompetencyDate()
        ' Checked decides whether the cell holds a date: checked with a value stores it, unchecked
        ' stores Nothing, and EndEdit pushes either to the bound row.
        Dim picker As WICDateTimePicker = CType(EditCell(_view, 3, 1), WICDateTimePicker)
        picker.Value = New Date(2026, 5, 1)
        picker.Checked = True
        Grid(_view).EndEdit()
        Assert.Equal("05/01/2026", Grid(_view)(3, 1).FormattedValue)

        picker = CType(EditCell(_view, 3, 0), WICDateTimePicker)
        Assert.True(picker.Checked)
        picker.Checked = False
        Grid(_view).EndEdit()
        Assert.Null(CType(Grid(_view).Rows(0).DataBoundItem, cStaffCompetency).CompetencyTrackingDt)

        _shell.MainToolStrip.Items("Save").PerformClick()
        ' The back end holds a DateTimeOffset, so its LocalDateTime is compared with the picked
        ' date.
        Assert.Equal(New Date(2026, 5, 1), Stored().Single(Function(c) c.ID = D2).CompetencyTrackingDt.Value.LocalDateTime)
        Assert.Null(Stored().Single(Function(c) c.ID = D1).CompetencyTrackingDt)
    End Sub

    <Fact>
    Public Sub EnteringAndLeavingTheLevelCellKeepsTheLevelAndPickingChangesIt()
        ' The level cell shows the description while Rows shows the stored code 3.
        Assert.Equal("Expert", CType(EditCell(_view, 2, 0), ComboBox).Text)
        EditCell(_view, 4, 0)

        Assert.Equal("Registered Nurse|IV Therapy|3", Rows(_view)(0))
        Assert.Empty(Messages(_shell))
        ' Leaving the cell with the same level keeps the bound row's isChanged false.
        Assert.False(CType(Grid(_view).Rows(0).DataBoundItem, cStaffCompetency).isChanged)

        Pick(_view, 2, 0, 1)
        Assert.Equal("Registered Nurse|IV Therapy|1", Rows(_view)(0))
        _shell.MainToolStrip.Items("Save").PerformClick()
        Assert.Equal("1", Stored().Single(Function(c) c.ID = D1).CompetencyLevelCd)
    End Sub

    <Fact>
    Public Sub EnteringAndLeavingTheDateCellKeepsTheStoredDateAndCloseAsksNothing()
        Dim stored As cStaffCompetency = CType(Grid(_view).Rows(0).DataBoundItem, cStaffCompetency)
        ' The round-trip "o" format keeps ticks and offset, so any shift caused by entering and
        ' leaving the date cell would show.
        Dim storedDate As String = stored.CompetencyTrackingDt.Value.ToString("o")
        EditCell(_view, 3, 0)
        EditCell(_view, 4, 0)

        Assert.Equal(storedDate, stored.CompetencyTrackingDt.Value.ToString("o"))
        ' Answer lists every message box shown, so an empty list means closing asked nothing.
        Assert.Empty(Answer(DialogResult.Cancel, Sub() _shell.CloseCommand.PerformClick()))
        Assert.Empty(_shell.MainWorkspace.Controls.OfType(Of OPStaffCompetency)())
    End Sub

    <Fact>
    Public Sub AnInactiveLevelFallsBackToTheFirstEntry()
        ' Row 1's stored level is not an active entry, so the combo selects the blank first entry.
        Dim levels As ComboBox = CType(EditCell(_view, 2, 1), ComboBox)

        Assert.Equal(0, levels.SelectedIndex)
    End Sub

    <Fact>
    Public Sub RemoveRowAsksThenDeletesAStoredRowOnSave()
        Grid(_view).CurrentCell = Grid(_view)(0, 1)

        ' Answering No shows exactly one box and keeps all three rows.
        Assert.Single(Answer(DialogResult.No, Sub() Find(Of Button)(_view, "btnRemoveRow").PerformClick()))
        Assert.Equal(3, Grid(_view).RowCount)

        Dim asked As List(Of String) = Answer(DialogResult.Yes, Sub() Find(Of Button)(_view, "btnRemoveRow").PerformClick())

        Assert.Equal({"Delete Confirmation: Are you sure you want to remove this Staff Competency record?"}, asked)
        Assert.Equal({"Registered Nurse|IV Therapy|3", "Licensed Practical Nurse|Vital Signs|2"}, Rows(_view))
        _shell.MainToolStrip.Items("Save").PerformClick()
        Assert.DoesNotContain(Stored(), Function(c) c.ID = D2)
    End Sub

    <Fact>
    Public Sub RemovingAnEmployeesLastRowLeavesNothingToRemove()
        Find(Of ComboBox)(_view, "cboUserId").SelectedValue = CWhite

        Answer(DialogResult.Yes, Sub() Find(Of Button)(_view, "btnRemoveRow").PerformClick())

        Assert.Empty(Rows(_view))
        ' With no rows left Remove is disabled, and it stays disabled after Save.
        Assert.False(Find(Of Button)(_view, "btnRemoveRow").Enabled)
        _shell.MainToolStrip.Items("Save").PerformClick()
        Assert.False(Find(Of Button)(_view, "btnRemoveRow").Enabled)
    End Sub

    <Fact>
    Public Sub RemovingTheInvalidNewRowMakesTheGridValidAgain()
        ' The invalid new row disables the employee list and fills the message list; removing it
        ' must undo both and restore grid validity.
        Find(Of Button)(_view, "btnAddRow").PerformClick()

        Answer(DialogResult.Yes, Sub() Find(Of Button)(_view, "btnRemoveRow").PerformClick())

        Assert.Equal(3, Grid(_view).RowCount)
        Assert.True(Grid(_view).RowValid)
        Assert.True(Find(Of ComboBox)(_view, "cboUserId").Enabled)
        Assert.Empty(Messages(_shell))
        _shell.MainToolStrip.Items("Save").PerformClick()
        ' Five stored rows after Save shows the removed, never-saved row was not stored.
        Assert.Equal(5, Stored().Length)
    End Sub

    ''' <summary>
    ''' Invokes the protected Control.OnKeyPress by reflection so KeyPress handlers on the box run
    ''' as for a typed key; their Handled setting is returned.
    ''' </summary>
    Private Shared Function KeyPressHandled(ByVal box As TextBox, ByVal key As Char) As Boolean
        Dim e As New KeyPressEventArgs(key)
        GetType(Control).GetMethod("OnKeyPress", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(box, {e})
        Return e.Handled
    End Function

End Class
