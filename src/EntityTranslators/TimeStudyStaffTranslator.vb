' Converts time study staff records between cTimeStudyStaff and TimeStudyStaff, the rows that
' TimeStudyStaffDatasetTranslator passes on. Outgoing, audit fields are stamped from the new and
' changed flags, using the staff id given to the constructor or read from a LoginService. The time
' study date is sent back in its saved form unless it was edited. Incoming, values are copied and
' recorded in OriginalValues, times are shown in local time, and the raw time study date is kept
' beside the local one so the next outgoing call can tell whether it changed.
Imports TALMEBEX.Infrastructure.Interface.Services
Imports TALMEBEX.Infrastructure.Library.EntityTranslators
Imports TALMEBEX.Services.Operations.BusinessObjects
Imports TALMEBEX.Staff.Interface.BusinessEntities
Imports TALMEBEX.LoginController.Interface.Services

Namespace EntityTranslators
Public Class TimeStudyStaffTranslator
    Inherits EntityMapperTranslator(Of cTimeStudyStaff, TimeStudyStaff)

#Region " constructors "

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Passing a staff id and a shared name dictionary lets several translators skip the login
    ''' service; a default Guid or Nothing restores the lookup.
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
        ' Both tests match an unset field; in that case a new LoginService answers on every call,
        ' so a new record asks it twice.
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
            ' Loaded once per translator; if the service returns Nothing, the next call loads
            ' again.
            Me._users = loginService.GetUserNames
        End If
        If Me._users IsNot Nothing AndAlso Me._users.ContainsKey(id) Then
            result = Me._users(id)
        End If
        Return result
    End Function

#End Region

#Region " protected methods "

    Protected Overrides Function BusinessToService(ByVal service As IEntityTranslatorService, ByVal value As cTimeStudyStaff) As TimeStudyStaff

        Dim result As New TimeStudyStaff()

        'WICBusinessObject properties
        result.isNew = value.isNew
        result.isChanged = value.isChanged

        result.ID = value.ID
        result.TS_ID = value.TS_ID
        result.Stfp_ID = value.Stfp_ID
        result.Cln_ID = value.Cln_ID


        ' Example: a new row gets InsertStfpID and ModifyStfpID from GetStfpID and both dates from
        ' UtcNow. A row with only isChanged keeps its insert stamps, and a row with neither flag
        ' keeps all four.
        If value.isNew Then
            result.InsertStfpID = Me.GetStfpID()
        Else
            result.InsertStfpID = value.InsertStfpID
        End If
        If value.isNew Then
            result.InsertDt = Date.UtcNow
        Else
            result.InsertDt = value.InsertDt
        End If
        If value.isChanged Or value.isNew Then
            result.ModifyStfpID = Me.GetStfpID()
        Else
            result.ModifyStfpID = value.ModifyStfpID
        End If
        If value.isChanged Or value.isNew Then
            result.ModifyDt = Date.UtcNow
        Else
            result.ModifyDt = value.ModifyDt
        End If

        result.ContactNr = value.ContactNr
        'Convert back to UTC 
        ' If the saved UTC value, shown in local time, still equals the screen value, the date was
        ' not edited and the saved value goes back. Example: saved 14:00 UTC shows as 16:00 at
        ' UTC+2; if it is still 16:00, 14:00 UTC is sent.
        If value.TimeStudyDtAsSaved.ToLocalTime.Equals(value.TimeStudyDt) Then
            result.TimeStudyDt = value.TimeStudyDtAsSaved
        Else
            result.TimeStudyDt = value.TimeStudyDt
        End If
        Return result
    End Function

    Protected Overrides Function ServiceToBusiness(ByVal service As IEntityTranslatorService, ByVal value As TimeStudyStaff) As cTimeStudyStaff

        Dim result As New cTimeStudyStaff()

        'WICBusinessObject properties
        result.OriginalValues.Clear()

        result.ID = value.ID
        result.OriginalValues.Add("ID", value.ID)
        result.TS_ID = value.TS_ID
        result.OriginalValues.Add("TS_ID", value.TS_ID)
        result.Stfp_ID = value.Stfp_ID
        result.OriginalValues.Add("Stfp_ID", value.Stfp_ID)
        result.Cln_ID = value.Cln_ID
        result.OriginalValues.Add("Cln_ID", value.Cln_ID)

        'AuditableBusinessObject properties

        result.InsertStfpID = value.InsertStfpID
        result.OriginalValues.Add("InsertStfpID", value.InsertStfpID) 'Staff performing Insert of the record
        result.InsertDt = value.InsertDt
        result.OriginalValues.Add("InsertDt", value.InsertDt) 'Insert date of the record
        result.LocalInsertDt = value.InsertDt.ToLocalTime  'Convert to local time
        result.ModifyStfpID = value.ModifyStfpID
        result.OriginalValues.Add("ModifyStfpID", value.ModifyStfpID) 'Staff performing Update of the record
        ' Empty when the modifier id is not among the loaded user names.
        result.ModifiedUserName = Me.GetUserName(value.ModifyStfpID)
        result.ModifyDt = value.ModifyDt
        result.OriginalValues.Add("ModifyDt", value.ModifyDt) 'Update date of the record
        result.ModifiedDate = value.ModifyDt.ToString("MM/dd/yyyy")
        result.LocalModifiedDt = value.ModifyDt.ToLocalTime 'Convert to local time
        result.LocalModifiedDate = value.ModifyDt.ToLocalTime.ToString("MM/dd/yyyy") 'Convert to local time

        result.ContactNr = value.ContactNr
        result.OriginalValues.Add("ContactNr", value.ContactNr)
        ' TimeStudyDt holds the local form for the screen, and TimeStudyDtAsSaved holds the raw
        ' service value that BusinessToService compares against to restore the exact saved value.
        result.TimeStudyDt = value.TimeStudyDt.ToLocalTime
        result.TimeStudyDtAsSaved = value.TimeStudyDt
        ' The date part is taken from the raw value, not the local one: 23:30 UTC gives that day
        ' even at UTC+2, where the time reads 01:30 the next day.
        result.TimeStudyDtDate = value.TimeStudyDt.Date
        ' The original value is recorded in local form, matching what TimeStudyDt holds, not the
        ' raw service value.
        result.OriginalValues.Add("TimeStudyDt", result.TimeStudyDt)
        Return result
    End Function

#End Region

End Class
End Namespace
