' Converts one state training record between its client form (cStaffStateTraining) and its service
' form (StaffStateTraining), carrying a training course code. Outbound, a new record gets the
' current user id and UTC time as inserter and modifier, a changed record gets only a new
' modifier, and an untouched record keeps its stored audit values. Inbound, the loaded values are
' snapshotted into OriginalValues and the modifier's name is looked up. The training date passes
' through unchanged in both directions, unlike the insert and modify dates, which also get
' local-time copies.
Imports TALMEBEX.Infrastructure.Interface.Services
Imports TALMEBEX.Infrastructure.Library.EntityTranslators
Imports TALMEBEX.Staff.Interface.BusinessEntities
Imports TALMEBEX.Services.Operations.BusinessObjects
Imports TALMEBEX.LoginController.Interface.Services
Imports TALMEBEX.LoginController.Services

Namespace EntityTranslators

    Public Class StaffStateTrainingTranslator : Inherits EntityMapperTranslator(Of cStaffStateTraining, StaffStateTraining)

        Public Sub New()

        End Sub

        ''' <summary>
        ''' Presets the acting user id and the user name map; either one left empty falls back to
        ''' the login service when it is first needed.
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
        ''' Uses the preset id unless it is Guid.Empty, in which case it asks a new LoginService on
        ''' each call without caching the answer.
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
        ''' Fetches the name map once and reuses it. Unknown ids return String.Empty, and a map that
        ''' came back Nothing is fetched again on the next call.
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

        Protected Overrides Function BusinessToService(ByVal service As IEntityTranslatorService, ByVal value As cStaffStateTraining) As StaffStateTraining

            Dim returnValue As New StaffStateTraining
            returnValue.isNew = value.isNew
            returnValue.isChanged = value.isChanged
            returnValue.ID = value.ID
            returnValue.Stfp_ID = value.Stfp_ID
            returnValue.TrainingCourseCd = value.TrainingCourseCd
            If value.isNew Then
                returnValue.InsertStfpID = GetStfpID()
            Else
                returnValue.InsertStfpID = value.InsertStfpID
            End If
            If value.isNew Then
                returnValue.InsertDt = Date.UtcNow
            Else
                returnValue.InsertDt = value.InsertDt
            End If
            ' Or evaluates both flags here, so a new record counts as modified as well. With isNew
            ' True and isChanged False, ModifyStfpID is still set from GetStfpID and ModifyDt from
            ' Date.UtcNow.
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
            ' TrainingDt gets no local-time adjustment, so the value goes out exactly as the
            ' client holds it.
            returnValue.TrainingDt = value.TrainingDt
            Return returnValue
        End Function

        Protected Overrides Function ServiceToBusiness(ByVal service As IEntityTranslatorService, ByVal value As StaffStateTraining) As cStaffStateTraining

            Dim returnValue As New cStaffStateTraining

            ' Clears the snapshot first so that OriginalValues holds only the values loaded below,
            ' each under its property name.
            returnValue.OriginalValues.Clear()
            returnValue.ID = value.ID
            returnValue.OriginalValues.Add("ID", value.ID)
            returnValue.Stfp_ID = value.Stfp_ID
            returnValue.OriginalValues.Add("Stfp_ID", value.Stfp_ID)
            returnValue.TrainingCourseCd = value.TrainingCourseCd
            returnValue.OriginalValues.Add("TrainingCourseCd", value.TrainingCourseCd)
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
            ' ModifiedDate uses the stored UTC value and LocalModifiedDate the local one, so the
            ' two can show different days near midnight.
            returnValue.ModifiedDate = value.ModifyDt.ToString("MM/dd/yyyy")
            returnValue.LocalModifiedDt = value.ModifyDt.ToLocalTime
            returnValue.LocalModifiedDate = value.ModifyDt.ToLocalTime.ToString("MM/dd/yyyy")
            returnValue.TrainingDt = value.TrainingDt
            returnValue.OriginalValues.Add("TrainingDt", value.TrainingDt)
            Return returnValue
        End Function

    End Class

End Namespace
