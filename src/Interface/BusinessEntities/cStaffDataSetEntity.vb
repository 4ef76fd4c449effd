Imports TALMEBEX.Infrastructure.Interface.BusinessEntities

Namespace [Interface].BusinessEntities

    ''' <summary>A staff member's records as the screen edits them: each list with the rows deleted from it.</summary>
    Public Class cStaffDataSetEntity

        ''' <summary>
        ''' Each record list has a DeletedList partner. CheckIfSaveNeeded treats any row in a
        ''' deleted list as a pending change, whatever its flags say.
        ''' </summary>
        Public Property cStaffCompetencyList As New ClientList(Of cStaffCompetency)
        Public Property cStaffCompetencyDeletedList As New ClientList(Of cStaffCompetency)
        Public Property cStaffCredentialList As New ClientList(Of cStaffCredential)
        Public Property cStaffCredentialDeletedList As New ClientList(Of cStaffCredential)
        Public Property cStaffStateTrainingList As New ClientList(Of cStaffStateTraining)
        Public Property cStaffStateTrainingDeletedList As New ClientList(Of cStaffStateTraining)
        Public Property cStaffNonStateTrainingList As New ClientList(Of cStaffNonStateTraining)
        Public Property cStaffNonStateTrainingDeletedList As New ClientList(Of cStaffNonStateTraining)
        Public Property cTimeStudyStaffList As New ClientList(Of cTimeStudyStaff)
        Public Property cTimeStudyStaffDeletedList As New ClientList(Of cTimeStudyStaff)
        Public Property cTimeStudyList As New ClientList(Of cTimeStudy)
        Public Property cTimeStudyDeletedList As New ClientList(Of cTimeStudy)

        ''' <summary>The competencies of the employee the screen shows.</summary>
        Public Property cFilteredStaffCompetencyList As New ClientList(Of cStaffCompetency)
        ''' <summary>
        ''' Neither cFilteredStaffCompetencyList nor cServiceMessages is looked at by
        ''' CheckIfSaveNeeded. An edit counts only when the edited row object is also in
        ''' cStaffCompetencyList.
        ''' </summary>
        Public Property cServiceMessages As New ClientList(Of String)

        ''' <summary>True when a row is new or changed, or a row has been deleted.</summary>
        Public Function CheckIfSaveNeeded() As Boolean
            ' Each ClientList of a row type is viewed as IEnumerable(Of WICBusinessObject) so that
            ' one lambda can check all six lists. A new list pair must be added to both arrays, or
            ' its changes are never seen.
            Dim lists As IEnumerable(Of WICBusinessObject)() = {cStaffCompetencyList, cStaffCredentialList, cStaffStateTrainingList, cStaffNonStateTrainingList, cTimeStudyStaffList, cTimeStudyList}
            Dim deletedLists As IEnumerable(Of WICBusinessObject)() = {cStaffCompetencyDeletedList, cStaffCredentialDeletedList, cStaffStateTrainingDeletedList, cStaffNonStateTrainingDeletedList, cTimeStudyStaffDeletedList, cTimeStudyDeletedList}
            ' Any stops at the first hit. For example, with every row unchanged and one credential
            ' in cStaffCredentialDeletedList the result is True, and with all twelve lists empty
            ' it is False.
            Return lists.Any(Function(list) list.Any(Function(row) row.isNew OrElse row.isChanged)) OrElse deletedLists.Any(Function(list) list.Any())
        End Function

    End Class

    ''' <summary>
    ''' cTimeStudyStaffDatasetEntity has no CheckIfSaveNeeded of its own.
    ''' </summary>
    Public Class cTimeStudyStaffDatasetEntity
        Public Property cTimeStudyStaffList As New ClientList(Of cTimeStudyStaff)
        Public Property cTimeStudyStaffDeletedList As New ClientList(Of cTimeStudyStaff)
        Public Property cServiceMessages As New ClientList(Of String)
    End Class

End Namespace
