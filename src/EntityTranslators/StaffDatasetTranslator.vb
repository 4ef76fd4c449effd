' Converts a staff dataset between its client form (cStaffDataSetEntity, made of ClientList
' collections) and its service form (StaffDatasetEntity, made of arrays), one list at a time. Each
' of the six record kinds travels as a pair: the current list and a list of deleted records, so
' removals reach the service side as a separate collection. Element conversion is handed to the
' IEntityTranslatorService passed into each direction, so that service must be able to translate
' every element type used here. Outbound, the dataset is stamped with a session id taken from the
' constructor or the SessionID property, or from the login service when neither was set.
Imports TALMEBEX.Infrastructure.Interface.Services
Imports TALMEBEX.Infrastructure.Library.EntityTranslators
Imports TALMEBEX.Staff.Interface.BusinessEntities
Imports TALMEBEX.Services.Operations.BusinessObjects
Imports TALMEBEX.LoginController.Interface.Services
Imports TALMEBEX.LoginController.Services

Namespace EntityTranslators

    ''' <summary>
    ''' The two overrides below supply the conversions between the client type (first type argument)
    ''' and the service type (second).
    ''' </summary>
    Public Class StaffDatasetTranslator : Inherits EntityMapperTranslator(Of cStaffDataSetEntity, StaffDatasetEntity)

        ''' <summary>
        ''' Leaves the session id empty, so every outbound translation asks the login service for
        ''' one.
        ''' </summary>
        Public Sub New()

        End Sub

        ''' <summary>
        ''' Presets the session id so GetSessionID can return it without creating a login service;
        ''' passing Guid.Empty behaves like the parameterless constructor.
        ''' </summary>
        Public Sub New(ByVal sessionId As Guid)
            _sessionId = sessionId
        End Sub

        ''' <summary>
        ''' Backing field for SessionID; Guid.Empty means unset and triggers the login-service
        ''' fallback in GetSessionID.
        ''' </summary>
        Private _sessionId As Guid
        ''' <summary>Gets or sets the SessionID property.</summary>
        ''' <value>Guid</value>
        Public Overridable Property SessionID() As Guid
            Get
                Return Me._sessionId
            End Get
            Set(ByVal value As Guid)
                Me._sessionId = value
            End Set
        End Property

        ''' <summary>
        ''' Resolves the session id to send: the stored value when set, otherwise the GetSessionID
        ''' result from a fresh LoginService. The fetched id is not written back to _sessionId, so
        ''' each call made while the field is unset creates a new LoginService and asks again.
        ''' </summary>
        Private Function GetSessionID() As Guid
            Dim returnValue As Guid = Guid.Empty
            Dim loginService As ILoginService
            ' In VB, Nothing for a Guid is Guid.Empty, so both tests match the same unset value.
            If (_sessionId.Equals(Nothing) OrElse _sessionId.Equals(Guid.Empty)) Then
                loginService = New LoginService
                returnValue = loginService.GetSessionID()
            Else
                returnValue = _sessionId
            End If
            Return returnValue
        End Function

        ''' <summary>
        ''' Builds the service entity by setting the session id first. Each client list is then
        ''' copied to an array with ToArray and passed whole to service.Translate, which yields an
        ''' array of the matching service type. Deleted lists are translated with the same element
        ''' type as the live lists, so the service side receives removed records in full rather than
        ''' only their ids.
        ''' </summary>
        Protected Overrides Function BusinessToService(ByVal service As IEntityTranslatorService, ByVal value As cStaffDataSetEntity) As StaffDatasetEntity

            Dim returnValue As New StaffDatasetEntity
            returnValue.SessionID = GetSessionID()
            returnValue.StaffCompetencyList = service.Translate(Of StaffCompetency())(value.cStaffCompetencyList.ToArray)
            returnValue.StaffCompetencyDeletedList = service.Translate(Of StaffCompetency())(value.cStaffCompetencyDeletedList.ToArray)
            returnValue.StaffCredentialList = service.Translate(Of StaffCredential())(value.cStaffCredentialList.ToArray)
            returnValue.StaffCredentialDeletedList = service.Translate(Of StaffCredential())(value.cStaffCredentialDeletedList.ToArray)
            returnValue.StaffStateTrainingList = service.Translate(Of StaffStateTraining())(value.cStaffStateTrainingList.ToArray)
            returnValue.StaffStateTrainingDeletedList = service.Translate(Of StaffStateTraining())(value.cStaffStateTrainingDeletedList.ToArray)
            returnValue.StaffNonStateTrainingList = service.Translate(Of StaffNonStateTraining())(value.cStaffNonStateTrainingList.ToArray)
            returnValue.StaffNonStateTrainingDeletedList = service.Translate(Of StaffNonStateTraining())(value.cStaffNonStateTrainingDeletedList.ToArray)
            returnValue.TimeStudyStaffList = service.Translate(Of TimeStudyStaff())(value.cTimeStudyStaffList.ToArray)
            returnValue.TimeStudyStaffDeletedList = service.Translate(Of TimeStudyStaff())(value.cTimeStudyStaffDeletedList.ToArray)
            returnValue.TimeStudyList = service.Translate(Of TimeStudy())(value.cTimeStudyList.ToArray)
            returnValue.TimeStudyDeletedList = service.Translate(Of TimeStudy())(value.cTimeStudyDeletedList.ToArray)
            Return returnValue
        End Function

        ''' <summary>
        ''' Rebuilds the client entity from the service arrays. ServiceMessages is wrapped in a
        ''' ClientList(Of String), and each array pair is translated to the client element type and
        ''' wrapped in a new ClientList. SessionID is not read here, so the session id travels only
        ''' outward.
        ''' </summary>
        Protected Overrides Function ServiceToBusiness(ByVal service As IEntityTranslatorService, ByVal value As StaffDatasetEntity) As cStaffDataSetEntity

            Dim returnValue As New cStaffDataSetEntity

            ' Messages flow only in this direction; BusinessToService does not copy
            ' cServiceMessages back.
            returnValue.cServiceMessages = New TALMEBEX.Infrastructure.Interface.BusinessEntities.ClientList(Of String)(value.ServiceMessages)

            ' The translated array is held in a local and then handed to the ClientList
            ' constructor; every list below repeats the same two steps.
            Dim cStaffCompetencyList() As cStaffCompetency = service.Translate(Of cStaffCompetency())(value.StaffCompetencyList)
            returnValue.cStaffCompetencyList = New TALMEBEX.Infrastructure.Interface.BusinessEntities.ClientList(Of cStaffCompetency)(cStaffCompetencyList)
            Dim cStaffCompetencyDeletedList() As cStaffCompetency = service.Translate(Of cStaffCompetency())(value.StaffCompetencyDeletedList)
            returnValue.cStaffCompetencyDeletedList = New TALMEBEX.Infrastructure.Interface.BusinessEntities.ClientList(Of cStaffCompetency)(cStaffCompetencyDeletedList)

            Dim cStaffCredentialList() As cStaffCredential = service.Translate(Of cStaffCredential())(value.StaffCredentialList)
            returnValue.cStaffCredentialList = New TALMEBEX.Infrastructure.Interface.BusinessEntities.ClientList(Of cStaffCredential)(cStaffCredentialList)
            Dim cStaffCredentialDeletedList() As cStaffCredential = service.Translate(Of cStaffCredential())(value.StaffCredentialDeletedList)
            returnValue.cStaffCredentialDeletedList = New TALMEBEX.Infrastructure.Interface.BusinessEntities.ClientList(Of cStaffCredential)(cStaffCredentialDeletedList)

            Dim cStaffStateTrainingList() As cStaffStateTraining = service.Translate(Of cStaffStateTraining())(value.StaffStateTrainingList)
            returnValue.cStaffStateTrainingList = New TALMEBEX.Infrastructure.Interface.BusinessEntities.ClientList(Of cStaffStateTraining)(cStaffStateTrainingList)
            Dim cStaffStateTrainingDeletedList() As cStaffStateTraining = service.Translate(Of cStaffStateTraining())(value.StaffStateTrainingDeletedList)
            returnValue.cStaffStateTrainingDeletedList = New TALMEBEX.Infrastructure.Interface.BusinessEntities.ClientList(Of cStaffStateTraining)(cStaffStateTrainingDeletedList)

            Dim cStaffNonStateTrainingList() As cStaffNonStateTraining = service.Translate(Of cStaffNonStateTraining())(value.StaffNonStateTrainingList)
            returnValue.cStaffNonStateTrainingList = New TALMEBEX.Infrastructure.Interface.BusinessEntities.ClientList(Of cStaffNonStateTraining)(cStaffNonStateTrainingList)
            Dim cStaffNonStateTrainingDeletedList() As cStaffNonStateTraining = service.Translate(Of cStaffNonStateTraining())(value.StaffNonStateTrainingDeletedList)
            returnValue.cStaffNonStateTrainingDeletedList = New TALMEBEX.Infrastructure.Interface.BusinessEntities.ClientList(Of cStaffNonStateTraining)(cStaffNonStateTrainingDeletedList)

            Dim cTimeStudyStaffList() As cTimeStudyStaff = service.Translate(Of cTimeStudyStaff())(value.TimeStudyStaffList)
            returnValue.cTimeStudyStaffList = New TALMEBEX.Infrastructure.Interface.BusinessEntities.ClientList(Of cTimeStudyStaff)(cTimeStudyStaffList)
            Dim cTimeStudyStaffDeletedList() As cTimeStudyStaff = service.Translate(Of cTimeStudyStaff())(value.TimeStudyStaffDeletedList)
            returnValue.cTimeStudyStaffDeletedList = New TALMEBEX.Infrastructure.Interface.BusinessEntities.ClientList(Of cTimeStudyStaff)(cTimeStudyStaffDeletedList)

            Dim cTimeStudyList() As cTimeStudy = service.Translate(Of cTimeStudy())(value.TimeStudyList)
            returnValue.cTimeStudyList = New TALMEBEX.Infrastructure.Interface.BusinessEntities.ClientList(Of cTimeStudy)(cTimeStudyList)
            Dim cTimeStudyDeletedList() As cTimeStudy = service.Translate(Of cTimeStudy())(value.TimeStudyDeletedList)
            returnValue.cTimeStudyDeletedList = New TALMEBEX.Infrastructure.Interface.BusinessEntities.ClientList(Of cTimeStudy)(cTimeStudyDeletedList)

            Return returnValue
        End Function

    End Class

End Namespace
