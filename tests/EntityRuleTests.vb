Imports Microsoft.Practices.EnterpriseLibrary.Validation
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports TALMEBEX.Staff.Interface.BusinessEntities
Imports TALMEBEX.UserController.Interface.BusinessEntities

''' <summary>The rules the jobs rest on: list search and sort, change tracking, the row rules, the save check.</summary>
Public Class EntityRuleTests

    ''' <summary>
    ''' User IDs are out of order and two people share staff type RN, so both sort directions and a
    ''' two-key filter have something to decide.
    ''' </summary>
    Private Shared ReadOnly People As New ClientList(Of cStaffPerson)({
        New cStaffPerson With {.ID = Guid.NewGuid(), .UserID = "c", .StaffTypeCd = "RN"},
        New cStaffPerson With {.ID = Guid.NewGuid(), .UserID = "a", .StaffTypeCd = "LPN"},
        New cStaffPerson With {.ID = Guid.NewGuid(), .UserID = "b", .StaffTypeCd = "RN"}})

    <Fact>
    Public Sub FindMatchesEveryFilterValueWithNamesInAnyCaseAndAnEmptyFilterMatchesAll()
        ' Found starts holding People(0), which fails the filter below, so the result {"b"} proves
        ' FindIntheList replaces the list's contents rather than appending.
        Dim found As New ClientList(Of cStaffPerson)({People(0)})

        ' Keys in any case match property names, and a person must match every pair: two are RN,
        ' only "b" matches both.
        People.FindIntheList(New Hashtable From {{"staFFtypecd", "RN"}, {"userid", "b"}}, found)
        Assert.Equal({"b"}, found.Select(Function(p) p.UserID))

        People.FindIntheList(New Hashtable(), found)
        Assert.Equal(3, found.Count)

        Dim first As cStaffPerson = People(0)
        ' With no match the result argument is overwritten with Nothing, not left holding the
        ' value passed in.
        People.FindFirstInTheList(New Hashtable From {{"UserID", "z"}}, first)
        Assert.Null(first)
    End Sub

    <Fact>
    Public Sub SortListOrdersByThePropertyInEitherDirection()
        Dim list As New ClientList(Of cStaffPerson)(People)

        list.SortList("UserID", ComponentModel.ListSortDirection.Descending)
        Assert.Equal({"c", "b", "a"}, list.Select(Function(p) p.UserID))

        list.SortList("UserID", ComponentModel.ListSortDirection.Ascending)
        Assert.Equal({"a", "b", "c"}, list.Select(Function(p) p.UserID))
    End Sub

    <Fact>
    Public Sub ARowIsChangedOnlyWhileAValueDiffersFromItsOriginal()
        ' OriginalValues maps property names to starting values; isChanged compares current values
        ' against them, so restoring DayNr to 3 clears the flag.
        Dim row As New cStaffCompetency With {.CompetencyLevelCd = "2", .DayNr = 3}
        row.OriginalValues.Add("CompetencyLevelCd", "2")
        row.OriginalValues.Add("DayNr", 3)
        Assert.False(row.isChanged)

        row.DayNr = 4
        Assert.True(row.isChanged)

        row.DayNr = 3
        Assert.False(row.isChanged)
    End Sub

    <Fact>
    Public Sub SkillAndLevelAreRequiredAndTheDateMayStayEmpty()
        ' A single space in Skills counts as missing, as does the unset level; both rules give the
        ' same message with the field name as sole parameter, sorted so result order does not
        ' matter.
        Dim row As New cStaffCompetency("RN", "Registered Nurse", "asmith", Guid.NewGuid()) With {.Skills = " "}

        Dim results As WICValidationResult() = Validation.Validate(row).Cast(Of WICValidationResult)().ToArray()
        Assert.Equal({"9001", "9001"}, results.Select(Function(r) r.Message))
        Assert.Equal({"Skill", "Level"}, results.Select(Function(r) r.Parameters.Single()).OrderByDescending(Function(p) p))

        row.Skills = "IV Therapy"
        row.CompetencyLevelCd = "1"
        ' DayNr and the date stay unset, yet the row passes.
        Assert.Empty(Validation.Validate(row))
    End Sub

    <Fact>
    Public Sub SaveIsNeededForANewChangedOrDeletedRowOnly()
        Dim data As New cStaffDataSetEntity()
        ' DayNr equals its original, so nothing needs saving yet.
        Dim stored As New cStaffCompetency With {.DayNr = 1}
        stored.OriginalValues.Add("DayNr", 1)
        data.cStaffCompetencyList.Add(stored)
        Assert.False(data.CheckIfSaveNeeded())

        stored.DayNr = 2
        Assert.True(data.CheckIfSaveNeeded())

        stored.DayNr = 1
        ' A new time study alone needs a save, even with no changed row.
        data.cTimeStudyList.Add(New cTimeStudy With {.isNew = True})
        Assert.True(data.CheckIfSaveNeeded())

        data.cTimeStudyList.Clear()
        ' A deleted credential alone also needs a save.
        data.cStaffCredentialDeletedList.Add(New cStaffCredential())
        Assert.True(data.CheckIfSaveNeeded())
    End Sub

End Class
