Imports TALMEBEX.Infrastructure.Interface.BusinessEntities

Namespace [Interface].BusinessEntities

    ''' <summary>
    ''' Every row type in this file except cTimeStudyActivity sits in a list of cStaffDataSetEntity.
    ''' That means CheckIfSaveNeeded reads their isNew and isChanged flags, so a new or edited row
    ''' of any of them makes a save needed.
    ''' </summary>
    Public Class cStaffCredential
        Inherits AuditableBusinessObject

        Public Property Stfp_ID As Guid
        Public Property CredentialCd As String
        ''' <summary>
        ''' ReceivedDt is not nullable, so a row whose date is never set holds
        ''' DateTimeOffset.MinValue. ExpirationDt below is nullable and can be absent.
        ''' </summary>
        Public Property ReceivedDt As DateTimeOffset
        Public Property ReceivedDtAsSaved As DateTimeOffset
        Public Property ReceivedDtDate As Date
        Public Property ExpirationDt As DateTimeOffset?
        Public Property ExpirationDtAsSaved As DateTimeOffset?
        Public Property ExpirationDtDate As Date?
    End Class

    Public Class cStaffStateTraining
        Inherits AuditableBusinessObject

        Public Property Stfp_ID As Guid
        Public Property TrainingCourseCd As String
        Public Property TrainingDt As DateTimeOffset
    End Class

    Public Class cStaffNonStateTraining
        Inherits AuditableBusinessObject

        Public Property Stfp_ID As Guid
        Public Property Description As String
        Public Property TrainingDt As DateTimeOffset
        Public Property TrainingDtAsSaved As DateTimeOffset
        Public Property TrainingDtDate As Date
    End Class

    ''' <summary>
    ''' cTimeStudyStaff is listed both in cStaffDataSetEntity and in cTimeStudyStaffDatasetEntity.
    ''' </summary>
    Public Class cTimeStudyStaff
        Inherits AuditableBusinessObject

        Public Property TS_ID As Guid
        Public Property Stfp_ID As Guid
        Public Property Cln_ID As Guid
        Public Property ContactNr As Integer
        Public Property TimeStudyDt As DateTimeOffset
        Public Property TimeStudyDtAsSaved As DateTimeOffset
        Public Property TimeStudyDtDate As Date
    End Class

    ''' <summary>
    ''' Unlike the other rows here, cTimeStudy inherits WICBusinessObject directly. It is still
    ''' checked through the isNew and isChanged flags that CheckIfSaveNeeded reads.
    ''' </summary>
    Public Class cTimeStudy
        Inherits WICBusinessObject

        Public Property FTEDefinitionNr As Integer
        Public Property LA_ID As Guid
        Public Property Status As String
        Public Property StartDt As DateTimeOffset
        Public Property StartDtAsSaved As DateTimeOffset
        Public Property StartDtDate As Date
        Public Property EndDt As DateTimeOffset
        Public Property EndDtAsSaved As DateTimeOffset
        Public Property EndDtDate As Date
        Public Property SubmissionDeadlineDt As DateTimeOffset
        Public Property SubmissionDeadlineDtAsSaved As DateTimeOffset
        Public Property SubmissionDeadlineDtDate As Date
    End Class

    ''' <summary>
    ''' cTimeStudyActivity appears in no list of cStaffDataSetEntity, so its edits never make
    ''' CheckIfSaveNeeded return True.
    ''' </summary>
    Public Class cTimeStudyActivity
        Inherits AuditableBusinessObject

        Public Property TSS_ID As Guid
        Public Property TSAT_ID As Guid
        ''' <summary>
        ''' HourNr and MinuteNr are plain integers and nothing here bounds them; a MinuteNr of 75 is
        ''' accepted as it stands.
        ''' </summary>
        Public Property HourNr As Integer
        Public Property MinuteNr As Integer
    End Class

End Namespace
