' Stand-in for the program's back-end servers and for the other modules' services: every answer
' comes from one XML data file, TALMEBEX.data.xml, held in memory; saves change that memory copy.
' Sign-in is a plain stand-in with no password, and the report renderer only writes to standard output.
Imports TALMEBEX.CodeController.Interface.BusinessEntities
Imports TALMEBEX.CodeController.Interface.Services
Imports TALMEBEX.ErrorMessageController.Interface.BusinessEntities
Imports TALMEBEX.ErrorMessageController.Interface.Services
Imports TALMEBEX.LoginController.Interface.BusinessEntities
Imports TALMEBEX.LoginController.Interface.Services
Imports TALMEBEX.OperationController.Interface.BusinessEntities
Imports TALMEBEX.OperationController.Interface.Services
Imports TALMEBEX.OperationProxyService.Services
Imports TALMEBEX.SecurityController.Interface.Services
Imports TALMEBEX.Services
Imports TALMEBEX.Services.Base.BusinessObjects
Imports TALMEBEX.Services.Operations.BusinessObjects
Imports TALMEBEX.UIOutputController.Interface.Services
Imports TALMEBEX.UserController.Interface.BusinessEntities
Imports TALMEBEX.UserController.Interface.Services

Namespace Services

    ''' <summary>The data file in memory, and the staff records stored from it.</summary>
    Public NotInheritable Class BackEnd

        Private Shared _data As XElement
        Friend Shared Staff As StaffDatasetEntity
        Friend Shared SignedInUser As XElement

        Private Sub New()
        End Sub

        Public Shared ReadOnly Property Data As XElement
            Get
                If _data Is Nothing Then Load()
                Return _data
            End Get
        End Property

        Public Shared ReadOnly Property SystemMessage As String
            Get
                Return Data.Element("SystemMessage").Value
            End Get
        End Property

        ''' <summary>Reads the data file again; saved changes are dropped.</summary>
        Public Shared Sub Load()
            _data = XElement.Load(Path.Combine(Path.GetDirectoryName(GetType(BackEnd).Assembly.Location), "TALMEBEX.data.xml"))
            Staff = New StaffDatasetEntity()
            For Each list As PropertyInfo In StaffLists()
                Dim rowType As Type = list.PropertyType.GetElementType()
                list.SetValue(Staff, ToArray(list, _data.Element("Staff").Elements(rowType.Name).Select(Function(e) Read(rowType, e))), Nothing)
            Next
        End Sub

        ''' <summary>The record lists of a staff dataset, without their deleted lists.</summary>
        Friend Shared Function StaffLists() As IEnumerable(Of PropertyInfo)
            Return GetType(StaffDatasetEntity).GetProperties().Where(Function(p) GetType(ServiceObject()).IsAssignableFrom(p.PropertyType) AndAlso Not p.Name.EndsWith("DeletedList"))
        End Function

        Friend Shared Function ToArray(ByVal list As PropertyInfo, ByVal rows As IEnumerable(Of Object)) As Array
            Dim source As Object() = rows.ToArray()
            Dim result As Array = Array.CreateInstance(list.PropertyType.GetElementType(), source.Length)
            Array.Copy(source, result, source.Length)
            Return result
        End Function

        Friend Shared Function Read(Of T)(ByVal element As XElement) As T
            Return CType(Read(GetType(T), element), T)
        End Function

        ''' <summary>A new object whose properties take the element's attributes of the same name.</summary>
        Friend Shared Function Read(ByVal type As Type, ByVal element As XElement) As Object
            Dim item As Object = Activator.CreateInstance(type)
            For Each attribute As XAttribute In element.Attributes()
                Dim prop As PropertyInfo = type.GetProperty(attribute.Name.LocalName)
                If prop IsNot Nothing Then prop.SetValue(item, TypeDescriptor.GetConverter(prop.PropertyType).ConvertFromInvariantString(attribute.Value), Nothing)
            Next
            Return item
        End Function

    End Class

    ''' <summary>The Operations service: stores the staff records.</summary>
    Public Class OperationProxy
        Implements IOperationProxyService

        Public Function GetStaff() As StaffDatasetEntity Implements IOperationProxyService.GetStaff
            Return BackEnd.Staff
        End Function

        ''' <summary>Inserts new rows, updates changed ones and deletes the deleted lists; returns the stored records.</summary>
        Public Function SaveStaff(ByVal dataset As StaffDatasetEntity) As StaffDatasetEntity Implements IOperationProxyService.SaveStaff
            For Each list As PropertyInfo In BackEnd.StaffLists()
                Dim stored As List(Of ServiceObject) = CType(list.GetValue(BackEnd.Staff, Nothing), IEnumerable).Cast(Of ServiceObject)().ToList()
                Dim deleted As PropertyInfo = GetType(StaffDatasetEntity).GetProperty(list.Name.Replace("List", "DeletedList"))
                For Each row As ServiceObject In CType(deleted.GetValue(dataset, Nothing), IEnumerable)
                    stored.RemoveAll(Function(s) s.ID = row.ID)
                Next
                For Each row As ServiceObject In CType(list.GetValue(dataset, Nothing), IEnumerable)
                    Dim index As Integer = stored.FindIndex(Function(s) s.ID = row.ID)
                    If row.isNew Then
                        stored.Add(row)
                    ElseIf row.isChanged AndAlso index >= 0 Then
                        stored(index) = row
                    End If
                    row.isNew = False
                    row.isChanged = False
                Next
                list.SetValue(BackEnd.Staff, BackEnd.ToArray(list, stored), Nothing)
            Next
            Return BackEnd.Staff
        End Function

    End Class

End Namespace

Namespace LoginController.Services

    ''' <summary>The signed-in user, and the other users' names, from the data file.</summary>
    Public Class LoginService
        Implements ILoginService

        ''' <summary>Signs in the user with this UserID; there is no password in this stand-in.</summary>
        Public Shared Sub SignIn(ByVal userID As String)
            BackEnd.SignedInUser = BackEnd.Data.Element("Users").Elements("User").First(Function(u) u.@UserID = userID)
            Thread.CurrentPrincipal = New GenericPrincipal(New GenericIdentity(userID), New String() {})
        End Sub

        Public Function GetUserID() As String Implements ILoginService.GetUserID
            Return BackEnd.SignedInUser.@UserID
        End Function

        Public Function GetStfpID() As Guid Implements ILoginService.GetStfpID
            Return Guid.Parse(BackEnd.SignedInUser.@ID)
        End Function

        Public Function GetSessionID() As Guid Implements ILoginService.GetSessionID
            Return Guid.Parse(BackEnd.SignedInUser.@SessionID)
        End Function

        Public Function GetUserNames() As Dictionary(Of Guid, String) Implements ILoginService.GetUserNames
            Return BackEnd.Data.Element("Users").Elements("User").ToDictionary(Function(u) Guid.Parse(u.@ID), Function(u) u.@UserID)
        End Function

        Public Function GetUserApplicationSetting() As cUserApplicationSetting Implements ILoginService.GetUserApplicationSetting
            Return BackEnd.Read(Of cUserApplicationSetting)(BackEnd.SignedInUser)
        End Function

    End Class

End Namespace

Namespace UserController.Services

    Public Class UserService
        Implements IUserService

        Public Function GetAllUsers() As ClientList(Of cStaffPerson) Implements IUserService.GetAllUsers
            Dim users As New ClientList(Of cStaffPerson)
            For Each user As XElement In BackEnd.Data.Element("Users").Elements("User")
                Dim person As cStaffPerson = BackEnd.Read(Of cStaffPerson)(user)
                For Each clinic As XElement In user.Elements("Clinic")
                    person.cUserClinicsList.Add(BackEnd.Read(Of cUserClinics)(clinic))
                Next
                users.Add(person)
            Next
            Return users
        End Function

        Public Function GetUserNameByStaffPersonID(ByVal stfpID As Guid) As cStaffPerson Implements IUserService.GetUserNameByStaffPersonID
            Return GetAllUsers().FirstOrDefault(Function(p) p.ID = stfpID)
        End Function

    End Class

End Namespace

Namespace CodeController.Services

    Public Class CodeService
        Implements ICodeService

        Private ReadOnly _codes As New Dictionary(Of Integer, List(Of cCode))

        Public Function GetCodeDescription(ByVal codeTypeID As Integer, ByVal code As String) As String Implements ICodeService.GetCodeDescription
            Return GetCodeList(codeTypeID, False).cCodeList.FirstOrDefault(Function(c) c.AssignedCd = code)?.LongDc
        End Function

        Public Function GetCodeList(ByVal codeTypeID As Integer, ByVal includeBlank As Boolean) As cCodeType Implements ICodeService.GetCodeList
            Return GetCodeList(codeTypeID, includeBlank, False)
        End Function

        ''' <summary>
        ''' The codes of a code type, read once: every list holds the same code objects. A blank code
        ''' comes first with includeBlank; inactive ("D") codes are left out with activeOnly.
        ''' </summary>
        Public Function GetCodeList(ByVal codeTypeID As Integer, ByVal includeBlank As Boolean, ByVal activeOnly As Boolean) As cCodeType Implements ICodeService.GetCodeList
            If Not _codes.ContainsKey(codeTypeID) Then
                _codes(codeTypeID) = New List(Of cCode) From {New cCode With {.AssignedCd = String.Empty, .LongDc = String.Empty, .Status = "A"}}
                _codes(codeTypeID).AddRange(BackEnd.Data.Elements("CodeType").First(Function(t) t.@ID = codeTypeID.ToString()).Elements("Code").Select(Function(c) BackEnd.Read(Of cCode)(c)))
            End If
            Dim codeType As New cCodeType With {.ID = codeTypeID}
            For Each code As cCode In _codes(codeTypeID).Skip(If(includeBlank, 0, 1))
                If Not activeOnly OrElse code.Status <> "D" Then codeType.cCodeList.Add(code)
            Next
            Return codeType
        End Function

    End Class

End Namespace

Namespace ErrorMessageController.Services

    Public Class ErrorMessageService
        Implements IErrorMessageService

        Public Function GetErrorMessage(ByVal id As Integer) As cErrorMessage Implements IErrorMessageService.GetErrorMessage
            Return BackEnd.Read(Of cErrorMessage)(BackEnd.Data.Elements("ErrorMessage").First(Function(m) m.@ID = id.ToString()))
        End Function

    End Class

End Namespace

Namespace UIOutputController.Services

    ''' <summary>Report renderer stand-in: writes the report key and its parameters to standard output.</summary>
    Public Class UIOutputService
        Implements IUIOutputService

        Public Sub PrintUIOutput(ByVal uiOutputKey As Byte, ByVal parameters As Hashtable) Implements IUIOutputService.PrintUIOutput
            Console.WriteLine("Report " & uiOutputKey & String.Concat(parameters.Keys.Cast(Of String)().OrderBy(Function(k) k).Select(Function(k) " " & k & "=" & CStr(parameters(k)))))
        End Sub

    End Class

End Namespace

Namespace OperationController.Services

    Public Class OperationService
        Implements IOperationService

        Private _competencies As ClientList(Of cCompetencyType)

        ''' <summary>The competency types, read once and then the same list on every call.</summary>
        Public Function GetCompetencyList() As ClientList(Of cCompetencyType) Implements IOperationService.GetCompetencyList
            If _competencies Is Nothing Then
                _competencies = New ClientList(Of cCompetencyType)(BackEnd.Data.Elements("CompetencyType").Select(Function(e) BackEnd.Read(Of cCompetencyType)(e)))
            End If
            Return _competencies
        End Function

        Public Function GetCompetency(ByVal id As Guid) As cCompetencyType Implements IOperationService.GetCompetency
            Return GetCompetencyList().FirstOrDefault(Function(c) c.ID = id)
        End Function

    End Class

End Namespace

Namespace SecurityController.Services

    ''' <summary>Answers from the signed-in user's Permission entries in the data file; no entry, no rights.</summary>
    Public Class SecurityService
        Implements ISecurityService

        Public Function GetUnitPermission(ByVal systemCd As String, ByVal viewName As String, ByVal laID As Guid, ByVal clinicID As Guid) As IUnitAccess Implements ISecurityService.GetUnitPermission
            Dim permission As XElement = BackEnd.SignedInUser.Elements("Permission").FirstOrDefault(Function(p) p.@System = systemCd AndAlso p.@View = viewName)
            Return If(permission Is Nothing, New UnitAccess(), BackEnd.Read(Of UnitAccess)(permission))
        End Function

    End Class

    Public Class UnitAccess
        Implements IUnitAccess

        Public Property Execute As Boolean
        Public Property Add As Boolean

        Public Function CanExecute() As Boolean Implements IUnitAccess.CanExecute
            Return Execute
        End Function

        Public Function CanAdd() As Boolean Implements IUnitAccess.CanAdd
            Return Add
        End Function

    End Class

End Namespace
