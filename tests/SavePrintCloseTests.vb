Imports TALMEBEX.Services.Operations.BusinessObjects
Imports TALMEBEX.Shell
Imports TALMEBEX.Staff
Imports TALMEBEX.Staff.Interface.BusinessEntities

''' <summary>Jobs 7 to 9: save, print and close.</summary>
Public Class SavePrintCloseTests
    Implements IDisposable

    ''' <summary>
    ''' ASmith is the signed-in user's staff ID. The save test expects it on both audit stamps of
    ''' the inserted row, and the print test expects it in the report parameters.
    ''' </summary>
    Private Shared ReadOnly ASmith As New Guid("00000000-0000-0000-0000-0000000000a1")
    ''' <summary>
    ''' Each test gets a new shell signed in as asmith with the competency view already open.
    ''' Dispose releases the shell after each test, so no screen state carries over between tests.
    ''' </summary>
    Private ReadOnly _shell As ShellForm = StartShell("asmith")
    ''' <summary>
    ''' _view is not ReadOnly because the save test reopens the screen and must point at the new
    ''' view instance.
    ''' </summary>
    Private _view As OPStaffCompetency = OpenStaffCompetency(_shell)

    Public Sub Dispose() Implements IDisposable.Dispose
        _shell.Dispose()
    End Sub

    Private Sub ClickSave()
        _shell.MainToolStrip.Items("Save").PerformClick()
    End Sub

    ''' <summary>
    ''' RemoveFirstRow selects row 0 and answers Yes to the prompt the remove click raises. This
    ''' leaves one pending, unsaved deletion, which is the dirty state the print and close tests
    ''' depend on.
    ''' </summary>
    Private Sub RemoveFirstRow()
        Grid(_view).CurrentCell = Grid(_view)(0, 0)
        Answer(DialogResult.Yes, Sub() Find(Of Button)(_view, "btnRemoveRow").PerformClick())
    End Sub

    <Fact>
    Public Sub SaveStoresTheNewRowWithAuditStampsAndReopeningShowsIt()
        Dim status As StatusRecorder = _shell.WorkItem.Items.AddNew(Of StatusRecorder)()
        AddCompleteRow(_view)

        ClickSave()

        ' The one-minute InsertDt window picks out the row this test just inserted from all stored
        ' rows, and Assert.Single fails if there are none or several.
        Dim saved As StaffCompetency = Assert.Single(Stored(), Function(c) c.InsertDt > DateTimeOffset.UtcNow.AddMinutes(-1))
        Assert.Equal(New Guid("00000000-0000-0000-0000-0000000000b1"), saved.Competency_ID)
        Assert.Equal("1", saved.CompetencyLevelCd)
        Assert.Equal(ASmith, saved.InsertStfpID)
        Assert.Equal(ASmith, saved.ModifyStfpID)
        Assert.Equal({"Saving Staff Competency...", "Ready"}, status.Messages)
        ' After a successful save nothing is unsaved, so closing must raise no prompt; the Cancel
        ' answer is only there in case one appears.
        Assert.Empty(Answer(DialogResult.Cancel, Sub() _shell.CloseCommand.PerformClick()))

        _view = OpenStaffCompetency(_shell)
        ' The reopened view lists the saved row fourth, after asmith's three existing rows.
        Assert.Equal("Registered Nurse|IV Therapy|1", Rows(_view)(3))
        Assert.Equal("asmith", Grid(_view).Rows(3).Cells("colUpdatedBy").Value)
    End Sub

    <Fact>
    Public Sub AnIncompleteRowBlocksTheSave()
        Find(Of Button)(_view, "btnAddRow").PerformClick()

        Dim shown As List(Of String) = Answer(DialogResult.OK, AddressOf ClickSave)

        ' Both missing fields are reported in a single message box, each line ending in vbCrLf.
        Assert.Equal({"Save Information: Skill is required." & vbCrLf & "Level is required." & vbCrLf}, shown)
        ' The store still holds five rows, so the blocked save wrote nothing.
        Assert.Equal(5, Stored().Length)
    End Sub

    <Fact>
    Public Sub PrintWithoutChangesPrintsReport40ForTheEmployee()
        Dim output As String = Nothing

        ' With no changes, printing must not ask anything, so the returned prompt list is empty.
        Assert.Empty(Answer(DialogResult.Cancel, Sub() output = Printed(Sub() Find(Of Button)(_view, "btnPrint").PerformClick())))

        Assert.Equal("Report 40 @stfpID=" & ASmith.ToString() & " @TimeZoneName=" & TimeZone.CurrentTimeZone.StandardName, output.Trim())
    End Sub

    <Fact>
    Public Sub PrintWithChangesAsksToSaveFirst()
        RemoveFirstRow()
        Dim print As Action = Sub() Find(Of Button)(_view, "btnPrint").PerformClick()

        ' Cancel at the save prompt stops the print entirely, so nothing is output; No prints
        ' without saving, and the store keeps all five rows.
        Assert.Equal("", Printed(Sub() Answer(DialogResult.Cancel, print)))
        Assert.NotEqual("", Printed(Sub() Answer(DialogResult.No, print)))
        Assert.Equal(5, Stored().Length)

        Dim output As String = Nothing
        Dim asked As List(Of String) = Answer(DialogResult.Yes, Sub() output = Printed(print))

        Assert.Equal({"Save Confirmation: You have unsaved changes. Do you want to save them?"}, asked)
        ' Answering Yes saves the pending deletion first, dropping the store from five to four
        ' rows, and only then prints.
        Assert.Equal(4, Stored().Length)
        Assert.StartsWith("Report 40", output)
    End Sub

    <Fact>
    Public Sub CloseAsksOnceAndCancelKeepsTheView()
        RemoveFirstRow()

        ' Closing a dirty view asks exactly one question. Cancel keeps the same view instance in
        ' the workspace and leaves its Save toolbar item in place.
        Assert.Single(Answer(DialogResult.Cancel, Sub() _shell.CloseCommand.PerformClick()))

        Assert.Same(_view, _shell.MainWorkspace.Controls.OfType(Of OPStaffCompetency)().Single())
        Assert.NotNull(_shell.MainToolStrip.Items("Save"))
    End Sub

    <Fact>
    Public Sub CloseHandsOnTheDataAndRemovesTheViewItsTaskAndMessage()
        RemoveFirstRow()

        ' Answering No closes without saving. The view and its Save item go away, and one status
        ' item remains.
        Assert.Single(Answer(DialogResult.No, Sub() _shell.CloseCommand.PerformClick()))

        Assert.Empty(_shell.MainWorkspace.Controls)
        Assert.Null(_shell.MainToolStrip.Items("Save"))
        Assert.Equal(1, _shell.MainStatus.Items.Count)
        ' The discarded edits stay in the child work item's "UserDatasetEntity" state, holding the
        ' one deleted competency.
        Dim data As cStaffDataSetEntity = Assert.IsType(Of cStaffDataSetEntity)(_shell.WorkItem.WorkItems.Single().State("UserDatasetEntity"))
        Assert.Single(data.cStaffCompetencyDeletedList)
        Assert.Empty(Answer(DialogResult.Cancel, Sub() _shell.CloseCommand.PerformClick()))
        ' Reopening still shows asmith's three rows, so the deletion was never stored.
        Assert.Equal(3, Rows(OpenStaffCompetency(_shell)).Length)
    End Sub

    <Fact>
    Public Sub ClosingTheWindowWithChangesStaysOpenOnCancel()
        RemoveFirstRow()

        ' Closing the window itself raises the same single prompt as the close command. Cancel
        ' keeps the shell undisposed and visible; No lets it close and hide.
        Assert.Single(Answer(DialogResult.Cancel, AddressOf _shell.Close))
        Assert.False(_shell.IsDisposed)
        Assert.True(_shell.Visible)

        Assert.Single(Answer(DialogResult.No, AddressOf _shell.Close))
        Assert.False(_shell.Visible)
    End Sub

End Class
