' Presents a staff competency screen. When the view is ready it fetches the staff dataset from the
' operation proxy, translates it into a client entity using temporarily registered entity
' translators, fills in display fields on each competency row, and binds the view. Save runs the
' same path in reverse: it translates the client entity back for the proxy's save call, then
' translates the returned dataset again. Validate records error text, and that text blocks Save
' until ClearMessages runs or a later validation finds no errors. Close requests and report
' printing both go through CheckAndSave, which asks the user to save, discard or cancel pending
' changes.
Imports System.Text
Imports System.Windows.Forms
Imports Microsoft.Practices.CompositeUI
Imports Microsoft.Practices.CompositeUI.EventBroker
Imports TALMEBEX.Infrastructure.Interface
Imports TALMEBEX.Staff.Interface.BusinessEntities
Imports TALMEBEX.UserController.Interface.BusinessEntities
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports TALMEBEX.ErrorMessageController.Interface.BusinessEntities
Imports TALMEBEX.CodeController.Interface.BusinessEntities
Imports System.ComponentModel
Imports TALMEBEX.Services.Operations.BusinessObjects
Imports TALMEBEX.OperationProxyService.Services
Imports TALMEBEX.Infrastructure.Interface.Services
Imports TALMEBEX.Staff.EntityTranslators
Imports TALMEBEX.CodeController.Interface.Services
Imports TALMEBEX.UserController.Interface.Services
Imports TALMEBEX.ErrorMessageController.Interface.Services
Imports TALMEBEX.LoginController.Interface.Services
Imports TALMEBEX.UIOutputController.Interface.Services

Imports TALMEBEX.OperationController.Interface.Services
Imports TALMEBEX.OperationController.Interface.BusinessEntities


''' <summary>
''' Contract the presenter drives: it calls BindData once after loading, refreshBindData after a
''' save, SetCursor around long service calls and SetFocus before checking for changes.
''' </summary>
Public Interface IStaffCompetencyTracking

    Sub PrepareToClose()
    Sub BindData()
    Sub SetFocus()
    ReadOnly Property currentEntity() As cStaffCompetency
    Sub refreshBindData()
    Sub SetCursor(ByVal theCursor As System.Windows.Forms.Cursor)
End Interface

Public Class StaffCompetencyTrackingPresenter
    Inherits Presenter(Of IStaffCompetencyTracking)

#Region " Read Only Properties "


    ''' <summary>
    ''' Only sets the flag; CheckAndSave clears it again.
    ''' </summary>
    <EventSubscription("Staff", Thread:=ThreadOption.UserInterface), System.Security.Permissions.PrincipalPermission(Security.Permissions.SecurityAction.Demand)> _
    Public Sub userDetailSelected(ByVal sender As Object, ByVal e As EventArgs)
        _userClinicPermission = True
    End Sub

    ''' <summary>
    ''' Asks the security service for the permission set on the given view within the "OP" unit,
    ''' scoped to the current LAID and clinic from the user's application settings.
    ''' </summary>
    Public Function GetUnitAccess(ByVal viewName As String) As IUnitAccess

        Dim securityService As TALMEBEX.SecurityController.Interface.Services.ISecurityService = WorkItem.Services.Get(Of TALMEBEX.SecurityController.Interface.Services.ISecurityService)(True)

        Return securityService.GetUnitPermission("OP", viewName, LAID, ClinicID)


    End Function



    ''' <summary>
    ''' Default property that maps a staff person to the description of their staff type code. It
    ''' returns an empty string for Guid.Empty or when the person has no staff type code.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal stfpID As System.Guid) As String
        Get
            Dim sRtn As String = String.Empty
            If stfpID <> Guid.Empty Then
                Dim person As cStaffPerson = _userService.GetUserNameByStaffPersonID(stfpID)
                If person.StaffTypeCd IsNot Nothing Then
                    sRtn = _codeService.GetCodeDescription(136, person.StaffTypeCd)
                End If
            End If
            Return sRtn
        End Get
    End Property
    Public ReadOnly Property StaffPerson(ByVal stfpersonID As System.Guid) As cStaffPerson
        Get
            Return _userService.GetUserNameByStaffPersonID(stfpersonID)

        End Get

    End Property

    Public ReadOnly Property UserName() As String
        Get
            Return _loginService.GetUserID()
        End Get
    End Property
    ''' <summary>
    ''' Caches the login service's staff person id after the first non-empty result. For a Guid,
    ''' comparing with Nothing is the same as comparing with Guid.Empty, so an empty answer is
    ''' requested again on the next read.
    ''' </summary>
    Public ReadOnly Property StfpID() As System.Guid
        Get
            If _stfpid.Equals(Nothing) OrElse _stfpid.Equals(System.Guid.Empty) Then
                _stfpid = _loginService.GetStfpID
            End If

            StfpID = _stfpid
        End Get
    End Property
    ''' <summary>
    ''' Caches the session id the same way as StfpID: it is fetched again only while the cached
    ''' value is empty.
    ''' </summary>
    Public ReadOnly Property SessionID() As System.Guid
        Get
            If _sessionId.Equals(Nothing) OrElse _sessionId.Equals(System.Guid.Empty) Then
                _sessionId = _loginService.GetSessionID
            End If
            SessionID = _sessionId
        End Get
    End Property
    ''' <summary>
    ''' Loaded once from the login service and kept for the presenter's lifetime, so later reads
    ''' return the same dictionary.
    ''' </summary>
    Public ReadOnly Property UserNames() As Dictionary(Of System.Guid, String)
        Get
            If _userNames Is Nothing Then
                _userNames = _loginService.GetUserNames()
            End If
            Return _userNames
        End Get
    End Property
    Public ReadOnly Property Data() As cStaffDataSetEntity
        Get
            Return _StaffDataSetEntity
        End Get
    End Property

    Public ReadOnly Property Level() As cCodeType
        Get

            Return _codeService.GetCodeList(42, True)


        End Get
    End Property

    ''' <summary>
    ''' Same code list as Level, called with an extra True argument.
    ''' </summary>
    Public ReadOnly Property LevelActive() As cCodeType
        Get

            Return _codeService.GetCodeList(42, True, True)


        End Get
    End Property

    ''' <summary>
    ''' Copies the service's competency list into a new list, so filtering or sorting the result
    ''' leaves the service's list untouched, unlike competencyType, which returns the service list
    ''' itself.
    ''' </summary>
    Public ReadOnly Property competencyList() As ClientList(Of cCompetencyType)
        Get
            Dim list As New ClientList(Of cCompetencyType)
            For Each item As cCompetencyType In _opControllerService.GetCompetencyList
                list.Add(item)
            Next
            Return list
        End Get
    End Property
    Public ReadOnly Property competencyType() As ClientList(Of cCompetencyType)
        Get
            Return _opControllerService.GetCompetencyList()


        End Get
    End Property
    Public ReadOnly Property ClinicID() As System.Guid
        Get
            Return _loginService.GetUserApplicationSetting.ClinicID
        End Get
    End Property
    Public ReadOnly Property LAID() As System.Guid
        Get
            Return _loginService.GetUserApplicationSetting.LAID
        End Get
    End Property
    ''' <summary>
    ''' Rebuilt on every read. It adds each user who belongs to the current clinic, but only when
    ''' the logged-in user also belongs to it. For example, if the logged-in user is in clinics A
    ''' and B and ClinicID is A, every user listing A is added; if the logged-in user is not in A,
    ''' the list is empty. A user who lists the clinic twice is added twice. The result is sorted by
    ''' UserID, ascending.
    ''' </summary>
    Public ReadOnly Property Users() As ClientList(Of cStaffPerson)
        Get
            Dim cId As Guid = ClinicID
            _users = New ClientList(Of cStaffPerson)()
            Dim cuser As cStaffPerson = _userService.GetUserNameByStaffPersonID(StfpID)

            For Each cUserClinic As cUserClinics In cuser.cUserClinicsList
                If cUserClinic.ID = cId Then
                    For Each staff As cStaffPerson In _userService.GetAllUsers()
                        For Each cuserclinic2 As cUserClinics In staff.cUserClinicsList
                            If cuserclinic2.ID = cUserClinic.ID Then
                                _users.Add(staff)
                            End If
                        Next
                    Next
                End If
            Next
            _users.SortList("UserID", ListSortDirection.Ascending)
            Return _users
        End Get
    End Property


    Private ReadOnly Property staffCompetencyType(ByVal competencyID As Guid) As cCompetencyType
        Get
            Return _opControllerService.GetCompetency(competencyID)

        End Get
    End Property
#End Region
#Region " Service Declarations "
    ''' <summary>
    ''' Service references arrive through the constructor or the ServiceDependency setters before
    ''' the view is ready.
    ''' </summary>
    Dim _operationService As IOperationProxyService

    Dim _translator As IEntityTranslatorService
    Dim _codeService As ICodeService
    Dim _userService As IUserService
    Dim _users As ClientList(Of cStaffPerson)
    Dim _userNames As Dictionary(Of System.Guid, String)
    Dim _stfpid As Guid
    Dim _sessionId As Guid
    Dim _loginService As ILoginService
    Private _uiOutputController As IUIOutputService


    Private _opControllerService As IOperationService

    <ServiceDependency()> Public WriteOnly Property loginService() As ILoginService

        Set(ByVal value As ILoginService)
            _loginService = value
        End Set
    End Property
    Public Sub New(<ServiceDependency()> ByVal operationService As IOperationProxyService, <ServiceDependency()> ByVal translator As IEntityTranslatorService)

        _translator = translator
        _operationService = operationService

    End Sub

    <ServiceDependency()> Public WriteOnly Property CodeService() As ICodeService
        Set(ByVal value As ICodeService)
            _codeService = value
        End Set
    End Property

    <ServiceDependency()> Public WriteOnly Property UserService() As IUserService
        Set(ByVal value As IUserService)
            _userService = value
        End Set
    End Property

    <ServiceDependency()> _
    Public WriteOnly Property UIOutputControllerService() As IUIOutputService
        Set(ByVal value As IUIOutputService)
            _uiOutputController = value
        End Set
    End Property


    <ServiceDependency()> _
   Public WriteOnly Property OPControllerService() As IOperationService
        Set(ByVal value As IOperationService)
            _opControllerService = value
        End Set
    End Property
#End Region
#Region " Private Members "


    Private _StaffDataSetEntity As cStaffDataSetEntity
    ''' <summary>
    ''' Nothing until Validate first runs; any text left in it makes Save refuse to proceed.
    ''' </summary>
    Private _strErrorMsg As StringBuilder = Nothing
    ''' <summary>
    ''' Stays Nothing until a save succeeds; after that it holds the saved entity, which CloseMyView
    ''' hands to WorkItem state instead of Data.
    ''' </summary>
    Private _currentEntity As cStaffDataSetEntity = Nothing
    Private _userClinicPermission As Boolean
    ''' <summary>
    ''' Fills the display fields on every competency row: UpdateBy from the modifying user, and
    ''' StaffType and Skills from the row's competency type, which is looked up twice per row. Only
    ''' rows whose Stfp_ID equals the logged-in staff person are also appended to the filtered list,
    ''' which the view presumably shows. Call it after each translation, because freshly translated
    ''' rows lack these fields.
    ''' </summary>
    Private Sub RebuildFilteredStaffCompetencyList()

        For Each item As cStaffCompetency In _StaffDataSetEntity.cStaffCompetencyList
            Dim user As cStaffPerson = _userService.GetUserNameByStaffPersonID(item.ModifyStfpID)
            item.UpdateBy = user.UserID
            ' The staff type comes from the competency type, not from the row, and uses code list
            ' 136 like the Item property.
            Dim staffTypeCd As String = staffCompetencyType(item.Competency_ID).StaffTypeCd
            item.StaffType = _codeService.GetCodeDescription(136, staffTypeCd)
            item.Skills = staffCompetencyType(item.Competency_ID).Title

            If Me.StfpID = item.Stfp_ID Then
                _StaffDataSetEntity.cFilteredStaffCompetencyList.Add(item)

            End If

        Next


    End Sub
#End Region

#Region " Event Publications "

    <EventPublication(Constants.EventTopicNames.StatusUpdate, PublicationScope.Global)> Public Event ShowStatusMessage As EventHandler(Of TALMEBEX.Infrastructure.Interface.EventArgs(Of String))
    <EventPublication(Constants.EventTopicNames.ShowMessages, PublicationScope.Global)> Public Event SendMessages As EventHandler(Of TALMEBEX.Infrastructure.Interface.EventArgs(Of ClientList(Of cErrorMessage)))
#End Region

#Region " Public Methods "


    ''' <summary>
    ''' Reads StfpID, SessionID and UserNames first so their lazy caches load before the translators
    ''' capture them. Each translator is registered with the shared translator service and also
    ''' returned, so the caller can remove exactly these instances once translation is done.
    ''' </summary>
    Private Function RegisterEntityTranslators() As List(Of IEntityTranslator)
        Dim staffId As Guid = StfpID
        Dim currentSessionId As Guid = SessionID
        Dim userNameList As Dictionary(Of Guid, String) = UserNames
        Dim rtn As New List(Of IEntityTranslator)

        Dim item As IEntityTranslator

        item = New StaffCompetencyTranslator(staffId, userNameList)
        rtn.Add(item)
        _translator.RegisterEntityTranslator(item)

        item = New StaffCredentialTranslator(staffId, userNameList)
        rtn.Add(item)
        _translator.RegisterEntityTranslator(item)

        item = New StaffDatasetTranslator(currentSessionId)
        rtn.Add(item)
        _translator.RegisterEntityTranslator(item)

        item = New StaffNonStateTrainingTranslator(staffId, userNameList)
        rtn.Add(item)
        _translator.RegisterEntityTranslator(item)

        item = New StaffStateTrainingTranslator(staffId, userNameList)
        rtn.Add(item)
        _translator.RegisterEntityTranslator(item)

        item = New TimeStudyActivityTranslator(staffId, userNameList)
        rtn.Add(item)
        _translator.RegisterEntityTranslator(item)

        item = New TimeStudyStaffDatasetTranslator(currentSessionId)
        rtn.Add(item)
        _translator.RegisterEntityTranslator(item)

        item = New TimeStudyStaffTranslator(staffId, userNameList)
        rtn.Add(item)
        _translator.RegisterEntityTranslator(item)

        item = New TimeStudyTranslator(staffId, userNameList)
        rtn.Add(item)
        _translator.RegisterEntityTranslator(item)

        Return rtn
    End Function


    Private Sub RemoveEntityTranslators(ByVal translators As List(Of IEntityTranslator))
        For Each item As IEntityTranslator In translators
            _translator.RemoveEntityTranslator(item)
        Next
    End Sub

    ''' <summary>
    ''' Application.DoEvents lets the status bar repaint before the blocking proxy call. The
    ''' translators stay registered only for the single Translate call.
    ''' </summary>
    Public Overrides Sub OnViewReady()
        MyBase.OnViewReady()

        AddSaveTask("Save", "&Save")

        RaiseEvent ShowStatusMessage(Me, New TALMEBEX.Infrastructure.Interface.EventArgs(Of String)("Getting Staff Competency..."))
        Windows.Forms.Application.DoEvents()
        View.SetCursor(Cursors.WaitCursor)
        Me._StaffDataSetEntity = _currentEntity
        ' The value just copied from _currentEntity is replaced by the translated result a few
        ' lines below.
        Dim dataSet As StaffDatasetEntity = _operationService.GetStaff

        Dim wrappers As List(Of IEntityTranslator) = Me.RegisterEntityTranslators()
        Me._StaffDataSetEntity = _translator.Translate(Of cStaffDataSetEntity)(dataSet)
        Me.RemoveEntityTranslators(wrappers)
        RebuildFilteredStaffCompetencyList()
        View.BindData()
        Me.ShowSystemMessage()
        RaiseEvent ShowStatusMessage(Me, New TALMEBEX.Infrastructure.Interface.EventArgs(Of String)("Ready"))
        Windows.Forms.Application.DoEvents()
        View.SetCursor(Cursors.Default)

    End Sub

    Public Function CreateStaffCompetency(ByVal staffTypeCd As String, ByVal staffTypeValue As String, ByVal userId As String, ByVal stfpID As Guid) As cStaffCompetency
        Return New cStaffCompetency(staffTypeCd, staffTypeValue, userId, stfpID)
    End Function

    ''' <summary>
    ''' Returns True with no work when nothing has changed. When validation error text is pending,
    ''' it shows that text and returns False instead of saving.
    ''' </summary>
    Protected Overrides Function Save() As Boolean
        View.SetFocus()

        Dim rtn As Boolean = True

        If _StaffDataSetEntity.CheckIfSaveNeeded = True Then
            If _strErrorMsg Is Nothing OrElse _strErrorMsg.Length <= 0 Then
                RaiseEvent ShowStatusMessage(Me, New TALMEBEX.Infrastructure.Interface.EventArgs(Of String)("Saving Staff Competency..."))
                Windows.Forms.Application.DoEvents()
                View.SetCursor(Cursors.WaitCursor)
                Dim compType As cCompetencyType = Nothing
                ' New rows are linked to the competency type whose Title and StaffTypeCd match the
                ' row's Skills and StaffTypeCd; rows with no match keep their existing
                ' Competency_ID.
                For Each staffCompetency As cStaffCompetency In _StaffDataSetEntity.cStaffCompetencyList
                    If staffCompetency.isNew Then
                        Dim filter As New Hashtable()
                        filter.Add("Title", staffCompetency.Skills)
                        filter.Add("StaffTypeCd", staffCompetency.StaffTypeCd)
                        Me.competencyList.FindFirstInTheList(filter, compType)
                        If compType IsNot Nothing Then

                            staffCompetency.Competency_ID = compType.ID

                        End If

                    End If
                Next

                ' The Finally block removes the translators even when SaveStaff or either
                ' translation throws.
                Dim wrappers As List(Of IEntityTranslator) = Me.RegisterEntityTranslators()
                Try
                    Dim dataSet As StaffDatasetEntity = _operationService.SaveStaff(_translator.Translate(Of StaffDatasetEntity)(_StaffDataSetEntity))

                    Me._StaffDataSetEntity = _translator.Translate(Of cStaffDataSetEntity)(dataSet)
                Finally
                    Me.RemoveEntityTranslators(wrappers)
                End Try

                ' The entity returned from the save becomes _currentEntity, and its rows need
                ' their display fields and filtered list rebuilt before the view refreshes.
                _currentEntity = _StaffDataSetEntity
                RebuildFilteredStaffCompetencyList()
                View.refreshBindData()
                rtn = True
                RaiseEvent ShowStatusMessage(Me, New TALMEBEX.Infrastructure.Interface.EventArgs(Of String)("Ready"))
                Windows.Forms.Application.DoEvents()
                View.SetCursor(Cursors.Default)
            Else
                MessageBox.Show(_strErrorMsg.ToString, "Save Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
                rtn = False
            End If

        End If
        Return rtn
    End Function


    ''' <summary>
    ''' Returns whether the caller may continue. Yes saves and returns Save's result, so a blocked
    ''' save also stops the close. No discards changes and returns True. Cancel returns False. When
    ''' nothing changed, it returns True without asking.
    ''' </summary>
    <EventSubscription(Constants.EventTopicNames.Close, Thread:=ThreadOption.UserInterface), System.Security.Permissions.PrincipalPermission(Security.Permissions.SecurityAction.Demand)> _
    Protected Function CheckAndSave() As Boolean
        View.SetFocus()
        Dim rtn As Boolean = True
        Dim saveNeeded As Boolean = Data.CheckIfSaveNeeded

        If saveNeeded = True Then
            Dim result As DialogResult

            Dim errorService As TALMEBEX.ErrorMessageController.Interface.Services.IErrorMessageService = WorkItem.Services.[Get](Of TALMEBEX.ErrorMessageController.Interface.Services.IErrorMessageService)(True)
            Dim errMsg As TALMEBEX.ErrorMessageController.Interface.BusinessEntities.cErrorMessage = errorService.GetErrorMessage(9041)
            result = MessageBox.Show(errMsg.PublicErrorDc, "Save Confirmation", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)

            If result = Windows.Forms.DialogResult.Yes Then
                rtn = Save()
            ElseIf result = Windows.Forms.DialogResult.No Then
                rtn = True
            ElseIf result = Windows.Forms.DialogResult.Cancel Then
                rtn = False
            End If
        Else
            rtn = True

        End If
        _userClinicPermission = False
        Return rtn
    End Function

    Protected Overrides Sub PrepareToClose()
        MyBase.PrepareToClose()
        View.PrepareToClose()

    End Sub

    Public Sub OnCloseView()
        MyBase.CloseView()
        'Remove the Save Tasks
        Me.RemoveSaveTask()

        'Remove the System Message from the Status Bar
        Me.RemoveSystemMessage()
        If TypeOf View Is IDisposable Then DirectCast(View, IDisposable).Dispose()
        Me.Dispose()
    End Sub
    ''' <summary>
    ''' The result goes back through e.Data so the publisher of the close request learns whether the
    ''' view actually closed.
    ''' </summary>
    Private Sub CloseMyView(ByVal e As TALMEBEX.Infrastructure.Interface.EventArgs(Of Boolean))
        'If the user has made changes to the dataset entity check to see if they want to save them
        'Prior to closing the view
        e.Data = CheckAndSave()
        If e.Data = True Then
            Dim competencyType As cCompetencyType = Nothing
            ' Unlike Save, this match uses only the title, so the first competency type with that
            ' title wins whatever its staff type.
            For Each item As cStaffCompetency In Me._StaffDataSetEntity.cStaffCompetencyList
                If item.isNew Then
                    Dim filter As New Hashtable()
                    filter.Add("Title", item.Skills)

                    competencyList.FindFirstInTheList(filter, competencyType)
                    If Not competencyType Is Nothing Then
                        item.Competency_ID = competencyType.ID
                    End If
                End If
            Next
            ' Data is published when no save happened in this session; otherwise the entity from
            ' the last successful save is published.
            If _currentEntity Is Nothing Then
                WorkItem.State(Constants.WorkItemStateNames.User_DatasetEntity) = Me.Data
            Else
                WorkItem.State(Constants.WorkItemStateNames.User_DatasetEntity) = Me._currentEntity
            End If
            ' Disposes the view and this presenter, so nothing may touch the presenter after this
            ' call.
            OnCloseView()

        End If


    End Sub

    <EventSubscription(Constants.EventTopicNames.CloseYourView, Thread:=ThreadOption.UserInterface), System.Security.Permissions.PrincipalPermission(Security.Permissions.SecurityAction.Demand)> _
    Public Sub OnCloseMyView(ByVal sender As Object, ByVal e As TALMEBEX.Infrastructure.Interface.EventArgs(Of Boolean))
        CloseMyView(e)
    End Sub

    <EventSubscription(Constants.EventTopicNames.Close, Thread:=ThreadOption.UserInterface), System.Security.Permissions.PrincipalPermission(Security.Permissions.SecurityAction.Demand)> _
    Public Sub OnClose(ByVal sender As Object, ByVal e As TALMEBEX.Infrastructure.Interface.EventArgs(Of Boolean))

        CloseMyView(e)
    End Sub
    ''' <summary>
    ''' Pending changes must be saved or discarded first; choosing Cancel, or a save blocked by
    ''' validation errors, skips printing.
    ''' </summary>
    Public Sub generateReport(ByVal UIOutputKey As Byte, ByVal Parameters As Hashtable)
        Dim canProceed As Boolean = CheckAndSave()
        If canProceed = True Then
            _uiOutputController.PrintUIOutput(UIOutputKey, Parameters)
        End If

    End Sub


    ''' <summary>
    ''' Emptying the builder lets the next Save proceed. Publishing an empty list clears any
    ''' messages shown elsewhere.
    ''' </summary>
    Public Sub ClearMessages()
        Dim messages As New ClientList(Of cErrorMessage)()
        If _strErrorMsg IsNot Nothing Then
            _strErrorMsg.Length = 0

        End If
        RaiseEvent SendMessages(Me, New TALMEBEX.Infrastructure.Interface.EventArgs(Of ClientList(Of cErrorMessage))(messages))
    End Sub

    ''' <summary>
    ''' The message template's placeholder is filled with the type's display name; only a Yes answer
    ''' returns True.
    ''' </summary>
    Public Function GetDeleteConfirmation(ByVal typeDisplayName As String) As Boolean
        Dim errorService As TALMEBEX.ErrorMessageController.Interface.Services.IErrorMessageService = WorkItem.Services.[Get](Of TALMEBEX.ErrorMessageController.Interface.Services.IErrorMessageService)()
        Dim errMsg As TALMEBEX.ErrorMessageController.Interface.BusinessEntities.cErrorMessage = errorService.GetErrorMessage(9040)
        errMsg.PublicErrorDc = String.Format(errMsg.PublicErrorDc, typeDisplayName)
        Dim result As DialogResult = MessageBox.Show(errMsg.PublicErrorDc, "Delete Confirmation", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
        Return result.Equals(System.Windows.Forms.DialogResult.Yes)
    End Function

    ''' <summary>
    ''' Replaces the error builder on each call, so only the most recently validated competency's
    ''' errors block Save. Each result's Message must hold a numeric error id, because
    ''' Convert.ToInt32 throws on other text, and every result must be a WICValidationResult or the
    ''' loop cast fails. The result's parameters fill the message template, and the method returns
    ''' True only when no results were produced.
    ''' </summary>
    Public Function Validate(ByVal staffCompetency As cStaffCompetency) As Boolean
        Dim errorService As TALMEBEX.ErrorMessageController.Interface.Services.IErrorMessageService = WorkItem.Services.[Get](Of TALMEBEX.ErrorMessageController.Interface.Services.IErrorMessageService)(True)
        Dim messages As New ClientList(Of cErrorMessage)()
        _strErrorMsg = New StringBuilder()

        Dim results As Microsoft.Practices.EnterpriseLibrary.Validation.ValidationResults = Microsoft.Practices.EnterpriseLibrary.Validation.Validation.Validate(Of cStaffCompetency)(staffCompetency)

        For Each result As WICValidationResult In results
            Dim errMsg As cErrorMessage = errorService.GetErrorMessage(Convert.ToInt32(result.Message))
            errMsg.PublicErrorDc = String.Format(errMsg.PublicErrorDc, result.Parameters)
            _strErrorMsg.Append(errMsg.PublicErrorDc + ControlChars.NewLine)
            messages.Add(errMsg)
        Next

        RaiseEvent SendMessages(Me, New TALMEBEX.Infrastructure.Interface.EventArgs(Of ClientList(Of cErrorMessage))(messages))

        Return messages.Count = 0
    End Function

#End Region

End Class
