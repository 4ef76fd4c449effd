Imports TALMEBEX.Infrastructure.Interface.BusinessEntities

Namespace [Interface].BusinessEntities

    ''' <summary>A staff member's competency: a skill of their staff type, its level, date and day.</summary>
    Public Class cStaffCompetency
        Inherits AuditableBusinessObject

        Public Sub New()
        End Sub

        ''' <summary>A new row for the staff member stfpID, entered by the user userId.</summary>
        Public Sub New(ByVal staffTypeCd As String, ByVal staffTypeValue As String, ByVal userId As String, ByVal stfpID As Guid)
            isNew = True
            ID = Guid.NewGuid()
            Me.StaffTypeCd = staffTypeCd
            StaffType = staffTypeValue
            UpdateBy = userId
            Stfp_ID = stfpID
        End Sub

        Public Property Stfp_ID As Guid
        Public Property Competency_ID As Guid
        Public Property StaffTypeCd As String
        Public Property StaffType As String

        <WICRequiredValidator(9001, "Skill")>
        Public Property Skills As String

        <WICRequiredValidator(9001, "Level")>
        Public Property CompetencyLevelCd As String

        Public Property CompetencyTrackingDt As DateTimeOffset?
        Public Property CompetencyTrackingDtAsSaved As DateTimeOffset?
        Public Property CompetencyTrackingDtDate As Date?
        Public Property DayNr As Integer?
        Public Property UpdateBy As String

    End Class

End Namespace
