' Stand-in for the back end's service objects, as the Operations service sends and takes them.
Imports TALMEBEX.Services.Base.BusinessObjects

Namespace Services.Base.BusinessObjects

    Public MustInherit Class ServiceObject
        Public Property isNew As Boolean
        Public Property isChanged As Boolean
        Public Property ID As Guid
    End Class

    Public MustInherit Class AuditableServiceObject
        Inherits ServiceObject

        Public Property InsertStfpID As Guid
        Public Property InsertDt As DateTimeOffset
        Public Property ModifyStfpID As Guid
        Public Property ModifyDt As DateTimeOffset
    End Class

End Namespace

Namespace Services.Operations.BusinessObjects

    Public Class StaffCompetency
        Inherits AuditableServiceObject

        Public Property Stfp_ID As Guid
        Public Property Competency_ID As Guid
        Public Property CompetencyLevelCd As String
        Public Property DayNr As Integer?
        Public Property CompetencyTrackingDt As DateTimeOffset?
    End Class

    Public Class StaffCredential
        Inherits AuditableServiceObject

        Public Property Stfp_ID As Guid
        Public Property CredentialCd As String
        Public Property ReceivedDt As DateTimeOffset
        Public Property ExpirationDt As DateTimeOffset?
    End Class

    Public Class StaffStateTraining
        Inherits AuditableServiceObject

        Public Property Stfp_ID As Guid
        Public Property TrainingCourseCd As String
        Public Property TrainingDt As DateTimeOffset
    End Class

    Public Class StaffNonStateTraining
        Inherits AuditableServiceObject

        Public Property Stfp_ID As Guid
        Public Property Description As String
        Public Property TrainingDt As DateTimeOffset
    End Class

    Public Class TimeStudyStaff
        Inherits AuditableServiceObject

        Public Property TS_ID As Guid
        Public Property Stfp_ID As Guid
        Public Property Cln_ID As Guid
        Public Property ContactNr As Integer
        Public Property TimeStudyDt As DateTimeOffset
    End Class

    Public Class TimeStudy
        Inherits ServiceObject

        Public Property FTEDefinitionNr As Integer
        Public Property LA_ID As Guid
        Public Property Status As String
        Public Property StartDt As DateTimeOffset
        Public Property EndDt As DateTimeOffset
        Public Property SubmissionDeadlineDt As DateTimeOffset
    End Class

    Public Class TimeStudyActivity
        Inherits AuditableServiceObject

        Public Property TSS_ID As Guid
        Public Property TSAT_ID As Guid
        Public Property HourNr As Integer
        Public Property MinuteNr As Integer
    End Class

    Public Class StaffDatasetEntity
        Public Property SessionID As Guid
        Public Property ServiceMessages As String() = {}
        Public Property StaffCompetencyList As StaffCompetency() = {}
        Public Property StaffCompetencyDeletedList As StaffCompetency() = {}
        Public Property StaffCredentialList As StaffCredential() = {}
        Public Property StaffCredentialDeletedList As StaffCredential() = {}
        Public Property StaffStateTrainingList As StaffStateTraining() = {}
        Public Property StaffStateTrainingDeletedList As StaffStateTraining() = {}
        Public Property StaffNonStateTrainingList As StaffNonStateTraining() = {}
        Public Property StaffNonStateTrainingDeletedList As StaffNonStateTraining() = {}
        Public Property TimeStudyStaffList As TimeStudyStaff() = {}
        Public Property TimeStudyStaffDeletedList As TimeStudyStaff() = {}
        Public Property TimeStudyList As TimeStudy() = {}
        Public Property TimeStudyDeletedList As TimeStudy() = {}
    End Class

    Public Class TimeStudyStaffDatasetEntity
        Public Property SessionID As Guid
        Public Property ServiceMessages As String() = {}
        Public Property TimeStudyStaffList As TimeStudyStaff() = {}
        Public Property TimeStudyStaffDeletedList As TimeStudyStaff() = {}
    End Class

End Namespace
