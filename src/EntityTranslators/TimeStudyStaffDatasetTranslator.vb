' Converts a time study staff dataset between the client object cTimeStudyStaffDatasetEntity and
' the service object TimeStudyStaffDatasetEntity. The dataset holds a list of staff rows and a
' list of deleted rows. Each list is handed to the translator service as an array, so each row is
' converted by the translator for cTimeStudyStaff and TimeStudyStaff, such as
' TimeStudyStaffTranslator. Outgoing data gets a session id, taken from the constructor or else
' from a LoginService; incoming data also carries service messages.
Imports TALMEBEX.Infrastructure.Interface.Services
Imports TALMEBEX.Infrastructure.Library.EntityTranslators
Imports TALMEBEX.Services.Operations.BusinessObjects
Imports TALMEBEX.Staff.Interface.BusinessEntities
Imports TALMEBEX.LoginController.Interface.Services

Namespace EntityTranslators
Public Class TimeStudyStaffDatasetTranslator
    Inherits EntityMapperTranslator(Of cTimeStudyStaffDatasetEntity, TimeStudyStaffDatasetEntity)

#Region " constructors "

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal sessionId As Guid)
        _sessionId = sessionId
    End Sub

#End Region

#Region " public properties "

    ''' <summary>
    ''' A default value means no session was given; GetSessionID then asks the login service
    ''' instead.
    ''' </summary>
    Private _sessionId As Guid
    Public Overridable Property SessionID() As Guid
        Get
            Return _sessionId
        End Get
        Set(ByVal value As Guid)
            _sessionId = value
        End Set
    End Property


#End Region

#Region " private methods "

    ''' <summary>
    ''' Gets the session ID
    ''' </summary>
    Private Function GetSessionID() As Guid
        Dim result As Guid = Guid.Empty
        ' Both tests match an unset field; in that case a new LoginService is created on each
        ' call.
        If Me._sessionId.Equals(CType(Nothing, Guid)) OrElse Me._sessionId.Equals(Guid.Empty) Then
            Dim loginService As ILoginService = New LoginController.Services.LoginService()
            result = loginService.GetSessionID()
        Else
            result = Me._sessionId
        End If
        Return result
    End Function

#End Region

#Region " protected methods "

    Protected Overrides Function BusinessToService(ByVal service As IEntityTranslatorService, ByVal value As cTimeStudyStaffDatasetEntity) As TimeStudyStaffDatasetEntity

        Dim result As New TimeStudyStaffDatasetEntity()

        result.SessionID = Me.GetSessionID()
        ' Live and deleted rows go as separate arrays, so the service receives deletions apart
        ' from the rows to save.
        result.TimeStudyStaffList = service.Translate(Of TimeStudyStaff())(value.cTimeStudyStaffList.ToArray)
        result.TimeStudyStaffDeletedList = service.Translate(Of TimeStudyStaff())(value.cTimeStudyStaffDeletedList.ToArray)
        Return result
    End Function

    Protected Overrides Function ServiceToBusiness(ByVal service As IEntityTranslatorService, ByVal value As TimeStudyStaffDatasetEntity) As cTimeStudyStaffDatasetEntity

        Dim result As New cTimeStudyStaffDatasetEntity()

        ' Arrays from the service are wrapped in ClientList objects, the list type the client
        ' object holds.
        result.cServiceMessages = New TALMEBEX.Infrastructure.Interface.BusinessEntities.ClientList(Of String)(value.ServiceMessages)
        Dim cTimeStudyStaffList As cTimeStudyStaff() = service.Translate(Of cTimeStudyStaff())(value.TimeStudyStaffList)
        result.cTimeStudyStaffList = New TALMEBEX.Infrastructure.Interface.BusinessEntities.ClientList(Of cTimeStudyStaff)(cTimeStudyStaffList)
        Dim cTimeStudyStaffDeletedList As cTimeStudyStaff() = service.Translate(Of cTimeStudyStaff())(value.TimeStudyStaffDeletedList)
        result.cTimeStudyStaffDeletedList = New TALMEBEX.Infrastructure.Interface.BusinessEntities.ClientList(Of cTimeStudyStaff)(cTimeStudyStaffDeletedList)
        Return result
    End Function

#End Region

End Class
End Namespace
