' Converts time study headers between cTimeStudy and TimeStudy. Incoming, each of the start, end
' and submission deadline dates is kept three ways: local time for display, the raw service value
' as the saved copy, and its date part. The other fields are copied, and every value is recorded
' in OriginalValues. Outgoing, the flags and fields are copied, and each date goes back in its
' saved form when its local view still matches the screen value.
Imports TALMEBEX.Infrastructure.Interface.Services
Imports TALMEBEX.Infrastructure.Library.EntityTranslators
Imports TALMEBEX.Services.Operations.BusinessObjects
Imports TALMEBEX.Staff.Interface.BusinessEntities
Imports TALMEBEX.LoginController.Interface.Services

Namespace EntityTranslators
Public Class TimeStudyTranslator
    Inherits EntityMapperTranslator(Of cTimeStudy, TimeStudy)

#Region " constructors "

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Staff id and name dictionary work as in the other translators; a default Guid or Nothing
    ''' makes the helpers fall back to a LoginService.
    ''' </summary>
    Public Sub New(ByVal stfpId As Guid, ByVal users As Dictionary(Of Guid, String))
        _stfpId = stfpId
        _users = users
    End Sub


#End Region

#Region " fields "

    Private _stfpId As Guid
    Private _users As Dictionary(Of Guid, String)

#End Region

#Region " public properties "

    Public Overridable Property StfpID() As Guid
        Get
            Return _stfpId
        End Get
        Set(ByVal value As Guid)
            _stfpId = value
        End Set
    End Property


#End Region

#Region " private methods "

    ''' <summary>
    ''' Gets the STFP ID
    ''' </summary>
    Private Function GetStfpID() As Guid
        Dim result As Guid = Guid.Empty
        If Me._stfpId.Equals(CType(Nothing, Guid)) OrElse Me._stfpId.Equals(Guid.Empty) Then
            Dim loginService As ILoginService = New LoginController.Services.LoginService()
            result = loginService.GetStfpID()
        Else
            result = Me._stfpId
        End If

        Return result
    End Function

    Private Function GetUserName(ByVal id As Guid) As String
        Dim result As String = String.Empty

        'User Dictionary approach
        If Me._users Is Nothing Then
            Dim loginService As ILoginService = New LoginController.Services.LoginService()
            ' Loaded once per translator; a Nothing result means the next call loads again.
            Me._users = loginService.GetUserNames
        End If
        If Me._users IsNot Nothing AndAlso Me._users.ContainsKey(id) Then
            result = Me._users(id)
        End If
        Return result
    End Function

#End Region

#Region " protected methods "

    Protected Overrides Function BusinessToService(ByVal service As IEntityTranslatorService, ByVal value As cTimeStudy) As TimeStudy

        Dim result As New TimeStudy()

        'WICBusinessObject properties
        result.isNew = value.isNew
        result.isChanged = value.isChanged

        result.ID = value.ID
        result.FTEDefinitionNr = value.FTEDefinitionNr
        result.LA_ID = value.LA_ID
        result.Status = value.Status
        'Convert back to UTC 
        If value.StartDtAsSaved.ToLocalTime.Equals(value.StartDt) Then
            ' When the saved value, in local time, equals the screen value, the start date was not
            ' edited and the exact saved value goes back. Example: saved 08:00 UTC shows as 03:00
            ' at UTC-5; if the screen still reads 03:00, 08:00 UTC is sent.
            result.StartDt = value.StartDtAsSaved
        Else
            result.StartDt = value.StartDt
        End If
        'Convert back to UTC 
        If value.EndDtAsSaved.ToLocalTime.Equals(value.EndDt) Then
            ' Same check for the end date; an edited value goes as the screen holds it.
            result.EndDt = value.EndDtAsSaved
        Else
            result.EndDt = value.EndDt
        End If
        'Convert back to UTC 
        If value.SubmissionDeadlineDtAsSaved.ToLocalTime.Equals(value.SubmissionDeadlineDt) Then
            ' Each of the three dates is checked on its own, so editing one leaves the others in
            ' their saved form.
            result.SubmissionDeadlineDt = value.SubmissionDeadlineDtAsSaved
        Else
            result.SubmissionDeadlineDt = value.SubmissionDeadlineDt
        End If
        Return result
    End Function

    Protected Overrides Function ServiceToBusiness(ByVal service As IEntityTranslatorService, ByVal value As TimeStudy) As cTimeStudy

        Dim result As New cTimeStudy()

        'WICBusinessObject properties
        result.OriginalValues.Clear()

        ' OriginalValues, emptied above, ends with one entry per copied field; the date entries
        ' hold the local form assigned to result.
        result.ID = value.ID
        result.OriginalValues.Add("ID", value.ID)
        result.FTEDefinitionNr = value.FTEDefinitionNr
        result.OriginalValues.Add("FTEDefinitionNr", value.FTEDefinitionNr)
        result.LA_ID = value.LA_ID
        result.OriginalValues.Add("LA_ID", value.LA_ID)
        result.Status = value.Status
        result.OriginalValues.Add("Status", value.Status)

        result.StartDt = value.StartDt.ToLocalTime
        result.StartDtAsSaved = value.StartDt
        ' Date parts come from the raw values, so near midnight they can differ from the local
        ' date shown.
        result.StartDtDate = value.StartDt.Date
        result.OriginalValues.Add("StartDt", result.StartDt)
        result.EndDt = value.EndDt.ToLocalTime
        result.EndDtAsSaved = value.EndDt
        result.EndDtDate = value.EndDt.Date
        result.OriginalValues.Add("EndDt", result.EndDt)
        result.SubmissionDeadlineDt = value.SubmissionDeadlineDt.ToLocalTime
        result.SubmissionDeadlineDtAsSaved = value.SubmissionDeadlineDt
        result.SubmissionDeadlineDtDate = value.SubmissionDeadlineDt.Date
        result.OriginalValues.Add("SubmissionDeadlineDt", result.SubmissionDeadlineDt)
        Return result
    End Function

#End Region

End Class
End Namespace
