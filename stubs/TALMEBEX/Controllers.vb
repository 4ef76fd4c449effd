' Stand-in for the program's other modules: the services and entities of its controllers that the
' Staff module calls. Their implementations (BackEnd.vb) answer from the back end's data file.
Imports TALMEBEX.CodeController.Interface.BusinessEntities
Imports TALMEBEX.ErrorMessageController.Interface.BusinessEntities
Imports TALMEBEX.LoginController.Interface.BusinessEntities
Imports TALMEBEX.OperationController.Interface.BusinessEntities
Imports TALMEBEX.Services.Operations.BusinessObjects
Imports TALMEBEX.UserController.Interface.BusinessEntities

Namespace LoginController.Interface.BusinessEntities
    Public Class cUserApplicationSetting
        Public Property ClinicID As Guid
        Public Property LAID As Guid
    End Class
End Namespace

Namespace LoginController.Interface.Services
    Public Interface ILoginService
        Function GetUserID() As String
        Function GetStfpID() As Guid
        Function GetSessionID() As Guid
        Function GetUserNames() As Dictionary(Of Guid, String)
        Function GetUserApplicationSetting() As cUserApplicationSetting
    End Interface
End Namespace

Namespace CodeController.Interface.BusinessEntities
    Public Class cCode
        Public Property AssignedCd As String
        Public Property LongDc As String
        ''' <summary>"A" active, "D" inactive.</summary>
        Public Property Status As String
    End Class

    Public Class cCodeType
        Public Property ID As Integer
        Public Property cCodeList As New ClientList(Of cCode)
    End Class
End Namespace

Namespace CodeController.Interface.Services
    Public Interface ICodeService
        Function GetCodeDescription(ByVal codeTypeID As Integer, ByVal code As String) As String
        Function GetCodeList(ByVal codeTypeID As Integer, ByVal includeBlank As Boolean) As cCodeType
        Function GetCodeList(ByVal codeTypeID As Integer, ByVal includeBlank As Boolean, ByVal activeOnly As Boolean) As cCodeType
    End Interface
End Namespace

Namespace UserController.Interface.BusinessEntities
    Public Class cUserClinics
        Public Property ID As Guid
    End Class

    Public Class cStaffPerson
        Public Property ID As Guid
        Public Property UserID As String
        Public Property StaffTypeCd As String
        Public Property cUserClinicsList As New ClientList(Of cUserClinics)
    End Class
End Namespace

Namespace UserController.Interface.Services
    Public Interface IUserService
        Function GetUserNameByStaffPersonID(ByVal stfpID As Guid) As cStaffPerson
        Function GetAllUsers() As ClientList(Of cStaffPerson)
    End Interface
End Namespace

Namespace ErrorMessageController.Interface.BusinessEntities
    Public Class cErrorMessage
        Public Property ID As Integer
        Public Property PublicErrorDc As String
    End Class
End Namespace

Namespace ErrorMessageController.Interface.Services
    Public Interface IErrorMessageService
        ''' <summary>A new message object on every call.</summary>
        Function GetErrorMessage(ByVal id As Integer) As cErrorMessage
    End Interface
End Namespace

Namespace UIOutputController.Interface.Services
    Public Interface IUIOutputService
        Sub PrintUIOutput(ByVal uiOutputKey As Byte, ByVal parameters As Hashtable)
    End Interface
End Namespace

Namespace OperationController.Interface.BusinessEntities
    Public Class cCompetencyType
        Public Property ID As Guid
        Public Property Title As String = String.Empty
        Public Property StaffTypeCd As String
        Public Property Status As String
    End Class

    Public Class cStaffSetupDatasetEntity
        Public Property cCompetencyTypeList As New ClientList(Of cCompetencyType)
    End Class
End Namespace

Namespace OperationController.Interface.Services
    Public Interface IOperationService
        Function GetCompetencyList() As ClientList(Of cCompetencyType)
        Function GetCompetency(ByVal id As Guid) As cCompetencyType
    End Interface
End Namespace

Namespace SecurityController.Interface.Services
    Public Interface ISecurityService
        ''' <summary>The user's rights on a view of a system.</summary>
        Function GetUnitPermission(ByVal systemCd As String, ByVal viewName As String, ByVal laID As Guid, ByVal clinicID As Guid) As IUnitAccess
    End Interface
End Namespace

Namespace OperationProxyService.Services
    Public Interface IOperationProxyService
        Function GetStaff() As StaffDatasetEntity
        Function SaveStaff(ByVal dataset As StaffDatasetEntity) As StaffDatasetEntity
    End Interface
End Namespace
