Imports TALMEBEX.Shell
Imports TALMEBEX.Services
Imports TALMEBEX.Staff

''' <summary>Starts the program as its Main does and finds what the user sees.</summary>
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

    Public Function Find(Of T As Control)(ByVal view As Control, ByVal name As String) As T
        Return CType(view.Controls.Find(name, True).Single(), T)
    End Function

End Module
