Imports Microsoft.Practices.CompositeUI.EventBroker
Imports TALMEBEX.ErrorMessageController.Interface.BusinessEntities
Imports TALMEBEX.Infrastructure.Control
Imports TALMEBEX.Infrastructure.Interface
Imports TALMEBEX.Shell
Imports TALMEBEX.Services
Imports TALMEBEX.Services.Operations.BusinessObjects
Imports TALMEBEX.Staff

''' <summary>Starts the program as its Main does, and finds, uses and answers what the user sees.</summary>
Public Module Harness

    Public Function StartShell(ByVal userID As String) As ShellForm
        BackEnd.Load()
        Dim shell As ShellForm = Program.Start(userID)
        shell.Show()
        Application.DoEvents()
        Return shell
    End Function

    Public Function OpenStaffCompetency(ByVal shell As ShellForm) As OPStaffCompetency
        shell.StaffCompetencyCommand.PerformClick()
        Application.DoEvents()
        Return shell.MainWorkspace.Controls.OfType(Of OPStaffCompetency)().Single()
    End Function

    ''' <summary>The competency rows the back end holds.</summary>
    Public Function Stored() As StaffCompetency()
        Return New OperationProxy().GetStaff().StaffCompetencyList
    End Function

    Public Function Find(Of T As Control)(ByVal view As Control, ByVal name As String) As T
        Return CType(view.Controls.Find(name, True).Single(), T)
    End Function

    Public Function Grid(ByVal view As Control) As WICDataGridView
        Return Find(Of WICDataGridView)(view, "grdCompetencyTracking")
    End Function

    ''' <summary>The rows the grid shows, as "Staff Type|Skill|Level code".</summary>
    Public Function Rows(ByVal view As Control) As String()
        Return Grid(view).Rows.Cast(Of DataGridViewRow)().Select(Function(r) String.Format("{0}|{1}|{2}", r.Cells(0).Value, r.Cells(1).Value, r.Cells(2).Value)).ToArray()
    End Function

    ''' <summary>Moves into a cell for editing, as a user does; returns its editing control.</summary>
    Public Function EditCell(ByVal view As Control, ByVal column As Integer, ByVal row As Integer) As Control
        Dim cells As WICDataGridView = Grid(view)
        cells.CurrentCell = cells(column, row)
        cells.BeginEdit(True)
        Return cells.EditingControl
    End Function

    ''' <summary>Picks the item at index in a combo cell, then moves on to the Day # cell.</summary>
    Public Sub Pick(ByVal view As Control, ByVal column As Integer, ByVal row As Integer, ByVal index As Integer)
        CType(EditCell(view, column, row), ComboBox).SelectedIndex = index
        Grid(view).EndEdit()
        EditCell(view, 4, row)
    End Sub

    ''' <summary>Adds a row for the shown employee and gives it the first skill and level offered.</summary>
    Public Sub AddCompleteRow(ByVal view As Control)
        Find(Of Button)(view, "btnAddRow").PerformClick()
        Dim row As Integer = Grid(view).RowCount - 1
        Pick(view, 1, row, 1)
        Pick(view, 2, row, 1)
    End Sub

    ''' <summary>The texts of the messages the shell lists.</summary>
    Public Function Messages(ByVal shell As ShellForm) As String()
        Return shell.Messages.Items.Cast(Of cErrorMessage)().Select(Function(m) m.PublicErrorDc).ToArray()
    End Function

    ''' <summary>Runs action, answering each message box it shows with answerWith; returns them as "caption: text".</summary>
    Public Function Answer(ByVal answerWith As DialogResult, ByVal action As Action) As List(Of String)
        Dim shown As New List(Of String)
        Dim timer As New Timer With {.Interval = 20}
        AddHandler timer.Tick,
            Sub()
                Dim box As Form = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.GetType().Name = "MessageBoxForm")
                If box Is Nothing OrElse box.DialogResult <> DialogResult.None Then Return
                shown.Add(box.Text & ": " & CStr(box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(box)))
                box.DialogResult = answerWith
            End Sub
        timer.Start()
        Try
            action()
            Application.DoEvents()
        Finally
            timer.Dispose()
        End Try
        Return shown
    End Function

    ''' <summary>What action writes to standard output.</summary>
    Public Function Printed(ByVal action As Action) As String
        Dim original As TextWriter = Console.Out
        Dim output As New StringWriter()
        Console.SetOut(output)
        Try
            action()
        Finally
            Console.SetOut(original)
        End Try
        Return output.ToString()
    End Function

End Module

''' <summary>Records the status messages published while it is an item of the shell's work item.</summary>
Public Class StatusRecorder
    Public ReadOnly Messages As New List(Of String)

    <EventSubscription("StatusUpdate")>
    Public Sub OnStatusUpdate(ByVal sender As Object, ByVal e As EventArgs(Of String))
        Messages.Add(e.Data)
    End Sub
End Class
