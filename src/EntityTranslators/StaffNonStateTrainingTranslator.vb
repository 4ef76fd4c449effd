' Converts one non-state training record between its client form (cStaffNonStateTraining) and its
' service form (StaffNonStateTraining). Outbound, it fills the audit fields: a new record gets the
' current user id and UTC time as both inserter and modifier, a changed record gets a new
' modifier, and an untouched record keeps its stored values. Inbound, it snapshots the loaded
' values into OriginalValues, looks up the modifier's display name and converts dates to local
' time. The stored training date is kept aside so that an unedited value can be sent back exactly
' as loaded.
Imports TALMEBEX.Infrastructure.Interface.Services
Imports TALMEBEX.Infrastructure.Library.EntityTranslators
Imports TALMEBEX.Staff.Interface.BusinessEntities
Imports TALMEBEX.Services.Operations.BusinessObjects
Imports TALMEBEX.LoginController.Interface.Services
Imports TALMEBEX.LoginController.Services

Namespace EntityTranslators

    Public Class StaffNonStateTrainingTranslator : Inherits EntityMapperTranslator(Of cStaffNonStateTraining, StaffNonStateTraining)

        Public Sub New()

        End Sub

        ''' <summary>
        ''' Presets the acting user id and the user id-to-name map so GetStfpID and GetUserName can
        ''' skip login-service calls; passing Nothing for users defers loading the map until the
        ''' first name lookup.
        ''' </summary>
        Public Sub New(ByVal stfpId As Guid, ByVal users As Dictionary(Of Guid, String))
            _stfpId = stfpId
            _users = users
        End Sub

        Private _stfpId As Guid
        Public Overridable Property StfpID() As Guid
            Get
                Return Me._stfpId
            End Get
            Set(ByVal value As Guid)
                Me._stfpId = value
            End Set
        End Property

        ''' <summary>
        ''' Returns the preset user id, or asks a new LoginService when that id is Guid.Empty. The
        ''' result is not cached, so a new record causes two lookups in BusinessToService, one for
        ''' the inserter and one for the modifier.
        ''' </summary>
        Private Function GetStfpID() As Guid
            Dim returnValue As Guid = Guid.Empty
            Dim loginService As ILoginService
            If (_stfpId.Equals(Nothing) OrElse _stfpId.Equals(Guid.Empty)) Then
                loginService = New LoginService
                returnValue = loginService.GetStfpID()
            Else
                returnValue = _stfpId
            End If
            Return returnValue
        End Function

        Private _users As Dictionary(Of Guid, String)
        ''' <summary>
        ''' Loads the name map from the login service on first use and keeps it in _users for later
        ''' calls. An id missing from the map returns String.Empty, as does a map that came back
        ''' Nothing, and in that case the load is retried on the next call.
        ''' </summary>
        Private Function GetUserName(ByVal id As Guid) As String
            Dim returnValue As String = String.Empty
            If _users Is Nothing Then
                Dim loginService As ILoginService = New LoginService()
                _users = loginService.GetUserNames()
            End If
            If Not _users Is Nothing AndAlso _users.ContainsKey(id) Then
                returnValue = _users(id)
            End If
            Return returnValue
        End Function

        Protected Overrides Function BusinessToService(ByVal service As IEntityTranslatorService, ByVal value As cStaffNonStateTraining) As StaffNonStateTraining

            Dim returnValue As New StaffNonStateTraining
            returnValue.isNew = value.isNew
            returnValue.isChanged = value.isChanged
            returnValue.ID = value.ID
            returnValue.Stfp_ID = value.Stfp_ID
            returnValue.Description = value.Description
            If value.isNew Then
                returnValue.InsertStfpID = GetStfpID()
            Else
                returnValue.InsertStfpID = value.InsertStfpID
            End If
            If value.isNew Then
                ' The insert and modify stamps each read Date.UtcNow separately, so for a new
                ' record they can differ by a few ticks.
                returnValue.InsertDt = Date.UtcNow
            Else
                returnValue.InsertDt = value.InsertDt
            End If
            If value.isChanged Or value.isNew Then
                returnValue.ModifyStfpID = GetStfpID()
            Else
                returnValue.ModifyStfpID = value.ModifyStfpID
            End If
            If value.isChanged Or value.isNew Then
                returnValue.ModifyDt = Date.UtcNow
            Else
                returnValue.ModifyDt = value.ModifyDt
            End If
            ' Keeps an unedited training date exact. ServiceToBusiness set TrainingDt to the local
            ' form of TrainingDtAsSaved, so if the two still match, the stored value is sent back
            ' instead of the converted one. For example, a stored 14:00 UTC is shown as 09:00 at
            ' UTC-5; left alone, 14:00 goes back, but if it is edited to 10:00, TrainingDt is sent
            ' as 10:00 with no conversion.
            If value.TrainingDtAsSaved.ToLocalTime.Equals(value.TrainingDt) Then
                returnValue.TrainingDt = value.TrainingDtAsSaved
            Else
                returnValue.TrainingDt = value.TrainingDt
            End If
            Return returnValue
        End Function

        Protected Overrides Function ServiceToBusiness(ByVal service As IEntityTranslatorService, ByVal value As StaffNonStateTraining) As cStaffNonStateTraining

            Dim returnValue As New cStaffNonStateTraining

            returnValue.OriginalValues.Clear()
            returnValue.ID = value.ID
            returnValue.OriginalValues.Add("ID", value.ID)
            returnValue.Stfp_ID = value.Stfp_ID
            returnValue.OriginalValues.Add("Stfp_ID", value.Stfp_ID)
            returnValue.Description = value.Description
            returnValue.OriginalValues.Add("Description", value.Description)
            returnValue.InsertStfpID = value.InsertStfpID
            returnValue.OriginalValues.Add("InsertStfpID", value.InsertStfpID)
            returnValue.InsertDt = value.InsertDt
            returnValue.OriginalValues.Add("InsertDt", value.InsertDt)
            returnValue.LocalInsertDt = value.InsertDt.ToLocalTime
            returnValue.ModifyStfpID = value.ModifyStfpID
            returnValue.OriginalValues.Add("ModifyStfpID", value.ModifyStfpID)
            returnValue.ModifiedUserName = GetUserName(value.ModifyStfpID)
            returnValue.ModifyDt = value.ModifyDt
            returnValue.OriginalValues.Add("ModifyDt", value.ModifyDt)
            ' ModifiedDate formats the stored UTC value while LocalModifiedDate formats its local
            ' form, so near midnight they can name different days: 02:00 UTC falls on the previous
            ' local day at UTC-5. The / in the pattern becomes the current culture's date
            ' separator.
            returnValue.ModifiedDate = value.ModifyDt.ToString("MM/dd/yyyy")
            returnValue.LocalModifiedDt = value.ModifyDt.ToLocalTime
            returnValue.LocalModifiedDate = value.ModifyDt.ToLocalTime.ToString("MM/dd/yyyy")
            returnValue.TrainingDt = value.TrainingDt.ToLocalTime
            returnValue.TrainingDtAsSaved = value.TrainingDt
            returnValue.TrainingDtDate = value.TrainingDt.Date
            ' Unlike the other snapshot entries, TrainingDt is recorded in its local form, which
            ' matches the client property just set. TrainingDtDate, above, takes the date part of
            ' the unconverted value.
            returnValue.OriginalValues.Add("TrainingDt", returnValue.TrainingDt)
            Return returnValue
        End Function

    End Class

End Namespace
