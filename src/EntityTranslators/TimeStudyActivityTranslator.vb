' Converts time study activity records between the client object cTimeStudyActivity and the
' service object TimeStudyActivity, as one translator in the EntityMapperTranslator scheme.
' BusinessToService fills the audit fields: new records get insert and modify stamps, and changed
' records get only modify stamps. The staff id comes from the constructor or, when none was given,
' from a LoginService. ServiceToBusiness copies the fields back, records each loaded value in
' OriginalValues, and adds display values: local times, MM/dd/yyyy strings and the modifier's user
' name from a name dictionary that is loaded once and then reused.
Imports TALMEBEX.Infrastructure.Interface.Services
Imports TALMEBEX.Infrastructure.Library.EntityTranslators
Imports TALMEBEX.Services.Operations.BusinessObjects
Imports TALMEBEX.Staff.Interface.BusinessEntities
Imports TALMEBEX.LoginController.Interface.Services

Namespace EntityTranslators
Public Class TimeStudyActivityTranslator
    Inherits EntityMapperTranslator(Of cTimeStudyActivity, TimeStudyActivity)

#Region " constructors "

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Both values are optional caches: a default Guid or a Nothing dictionary makes the helpers
    ''' below ask a LoginService instead.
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
        ' Both tests match a field that was never set, since a Guid defaults to Guid.Empty. In
        ' that case a new LoginService is created on every call, so a new record, which reaches
        ' this twice, asks it twice.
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
            ' The names are loaded at most once per translator as long as the service returns a
            ' dictionary; if it returns Nothing, the next call tries again.
            Dim loginService As ILoginService = New LoginController.Services.LoginService()
            Me._users = loginService.GetUserNames
        End If
        ' An id missing from the dictionary, or no dictionary at all, yields the empty string
        ' rather than an error.
        If Me._users IsNot Nothing AndAlso Me._users.ContainsKey(id) Then
            result = Me._users(id)
        End If
        Return result
    End Function

#End Region

#Region " protected methods "

    Protected Overrides Function BusinessToService(ByVal service As IEntityTranslatorService, ByVal value As cTimeStudyActivity) As TimeStudyActivity

        Dim result As New TimeStudyActivity()

        'WICBusinessObject properties
        result.isNew = value.isNew
        result.isChanged = value.isChanged

        result.ID = value.ID
        result.TSS_ID = value.TSS_ID
        result.TSAT_ID = value.TSAT_ID
        result.HourNr = value.HourNr
        result.MinuteNr = value.MinuteNr


        ' isNew stamps both insert and modify fields; isChanged alone stamps only the modify
        ' fields; with neither flag all four are copied through. Example: isNew False and
        ' isChanged True keeps InsertStfpID and InsertDt from the object and sets ModifyStfpID to
        ' the current staff id and ModifyDt to now.
        If value.isNew Then
            result.InsertStfpID = Me.GetStfpID()
        Else
            result.InsertStfpID = value.InsertStfpID
        End If
        If value.isNew Then
            ' Date.UtcNow is read separately here and for ModifyDt, so the two stamps of a new
            ' record can differ slightly.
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

        Return result
    End Function

    Protected Overrides Function ServiceToBusiness(ByVal service As IEntityTranslatorService, ByVal value As TimeStudyActivity) As cTimeStudyActivity

        Dim result As New cTimeStudyActivity()

        'WICBusinessObject properties
        result.OriginalValues.Clear()

        ' OriginalValues was cleared above, so it ends with exactly the entries added here, keyed
        ' by property name, as loaded from the service.
        result.ID = value.ID
        result.OriginalValues.Add("ID", value.ID)
        result.TSS_ID = value.TSS_ID
        result.OriginalValues.Add("TSS_ID", value.TSS_ID)
        result.TSAT_ID = value.TSAT_ID
        result.OriginalValues.Add("TSAT_ID", value.TSAT_ID)
        result.HourNr = value.HourNr
        result.OriginalValues.Add("HourNr", value.HourNr)
        result.MinuteNr = value.MinuteNr
        result.OriginalValues.Add("MinuteNr", value.MinuteNr)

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
        ' ModifiedDate formats the stored value as it is, while LocalModifiedDate formats it after
        ' local conversion, so near midnight the two strings can name different days.
        result.ModifiedDate = value.ModifyDt.ToString("MM/dd/yyyy")
        result.LocalModifiedDt = value.ModifyDt.ToLocalTime 'Convert to local time
        result.LocalModifiedDate = value.ModifyDt.ToLocalTime.ToString("MM/dd/yyyy") 'Convert to local time

        Return result
    End Function

#End Region

End Class
End Namespace
