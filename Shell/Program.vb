Imports Microsoft.Practices.CompositeUI
Imports Microsoft.Practices.CompositeUI.EventBroker
Imports Microsoft.Practices.ObjectBuilder
Imports TALMEBEX.CodeController.Interface.Services
Imports TALMEBEX.CodeController.Services
Imports TALMEBEX.ErrorMessageController.Interface.BusinessEntities
Imports TALMEBEX.ErrorMessageController.Interface.Services
Imports TALMEBEX.ErrorMessageController.Services
Imports TALMEBEX.Infrastructure.Interface
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports TALMEBEX.Infrastructure.Interface.Constants
Imports TALMEBEX.Infrastructure.Interface.Services
Imports TALMEBEX.Infrastructure.Library.EntityTranslators
Imports TALMEBEX.LoginController.Interface.Services
Imports TALMEBEX.LoginController.Services
Imports TALMEBEX.OperationController.Interface.Services
Imports TALMEBEX.OperationController.Services
Imports TALMEBEX.OperationProxyService.Services
Imports TALMEBEX.SecurityController.Interface.Services
Imports TALMEBEX.SecurityController.Services
Imports TALMEBEX.Services
Imports TALMEBEX.UIOutputController.Interface.Services
Imports TALMEBEX.UIOutputController.Services
Imports TALMEBEX.UserController.Interface.Services
Imports TALMEBEX.UserController.Services

''' <summary>
''' Main and Start build the whole application in order: Start signs the user in, then creates the
''' root work item, registers the services, adds the window and loads the Staff module, and Main
''' runs the window that Start returns.
''' </summary>
Public Module Program

    ''' <summary>Starts the program for the user whose UserID is the first argument.</summary>
    Public Sub Main(ByVal args As String())
        ' Main needs at least one command-line argument, because args(0) throws before anything is
        ' built when there are none. Application.Run blocks until the returned ShellForm closes.
        Application.Run(Start(args(0)))
    End Sub

    ''' <summary>
    ''' Signs the user in, builds the root work item with the translator service and the services,
    ''' the main window with its workspace, tool strip and status bar, and loads the Staff module.
    ''' </summary>
    Public Function Start(ByVal userID As String) As ShellForm
        ' Sign-in runs before the root work item and its services exist, and well before the Staff
        ' module loads at the end of Start.
        LoginService.SignIn(userID)
        Dim root As New WorkItem()
        ' Services are registered under their interface types. Those types are the keys that
        ' ServiceDependency parameters and properties are resolved by when items are built later.
        root.Services.Add(Of IEntityTranslatorService)(New EntityTranslatorService())
        root.Services.Add(Of ILoginService)(New LoginService())
        root.Services.Add(Of ICodeService)(New CodeService())
        root.Services.Add(Of IUserService)(New UserService())
        root.Services.Add(Of IErrorMessageService)(New ErrorMessageService())
        root.Services.Add(Of IUIOutputService)(New UIOutputService())
        root.Services.Add(Of IOperationService)(New OperationService())
        root.Services.Add(Of ISecurityService)(New SecurityService())
        root.Services.Add(Of IOperationProxyService)(New OperationProxy())
        ' The form is built as an item of the root work item. Its InjectionConstructor receives
        ' this work item, and its EventSubscription methods start receiving StatusUpdate and
        ' ShowMessages.
        Dim shell As ShellForm = root.Items.AddNew(Of ShellForm)()
        ' Naming the workspace and the two extension sites lets module code place views and tool
        ' strip or status items without a reference to the form. This has to happen before the
        ' Staff module loads.
        root.Workspaces.Add(WorkspaceNames.MainWorkspace, shell.MainWorkspace)
        root.UIExtensionSites.Add(UIExtensionSiteNames.MainToolStrip, shell.MainToolStrip.Items)
        root.UIExtensionSites.Add(UIExtensionSiteNames.MainStatus, shell.MainStatus.Items)
        ' The system message is stored in the root state before the module loads, so it is already
        ' set for module code that reads it.
        root.State(WorkItemStateNames.SystemMessage) = BackEnd.SystemMessage
        ' This step must stay last, because the module is built and loaded against the services,
        ' workspace, extension sites and state set up above.
        root.Items.AddNew(Of Staff.ModuleInitializer)().Load()
        Return shell
    End Function

End Module

''' <summary>The main window: commands, tool strip, workspace, messages list and status bar.</summary>
Public Class ShellForm
    Inherits Form

    Public ReadOnly WorkItem As WorkItem
    Public ReadOnly MainWorkspace As New DeckWorkspace With {.Dock = DockStyle.Fill}
    Public ReadOnly MainToolStrip As New ToolStrip()
    Public ReadOnly MainStatus As New StatusStrip()
    Public ReadOnly StatusLabel As New ToolStripStatusLabel() With {.Spring = True, .TextAlign = Drawing.ContentAlignment.MiddleLeft}
    ''' <summary>
    ''' DisplayMember names the cErrorMessage property that each row of the list shows once
    ''' OnShowMessages binds a message list.
    ''' </summary>
    Public ReadOnly Messages As New ListBox With {.Dock = DockStyle.Bottom, .Height = 60, .DisplayMember = "PublicErrorDc"}
    Public ReadOnly StaffCompetencyCommand As New ToolStripMenuItem("Staff Competency")
    Public ReadOnly CloseCommand As New ToolStripMenuItem("Close")

    ''' <summary>
    ''' InjectionConstructor marks the constructor the work item uses, and it fills the workItem
    ''' parameter from its services.
    ''' </summary>
    <InjectionConstructor()>
    Public Sub New(<ServiceDependency()> ByVal workItem As WorkItem)
        Me.WorkItem = workItem
        Text = "TALMEBEX"
        ClientSize = New Drawing.Size(820, 640)
        ' This fires the topic named by the literal text "Staff Competency" and passes the same
        ' text as data. Only subscribers to exactly that name receive it.
        AddHandler StaffCompetencyCommand.Click, Sub() workItem.EventTopics("Staff Competency").Fire(Me, New EventArgs(Of String)("Staff Competency"))
        AddHandler CloseCommand.Click, Sub() workItem.EventTopics(EventTopicNames.Close).Fire(Me, New EventArgs(Of Boolean)(True))
        MainStatus.Items.Add(StatusLabel)
        Dim commands As New MenuStrip()
        commands.Items.AddRange({StaffCompetencyCommand, CloseCommand})
        ' WinForms docks the last-added control first. So the status strip takes the bottom edge,
        ' the menu and then the tool strip take the top, the message list sits above the status
        ' strip, and the Fill workspace gets the rest. Reordering this array changes the layout.
        Controls.AddRange(New Windows.Forms.Control() {MainWorkspace, Messages, MainToolStrip, commands, MainStatus})
    End Sub

    ''' <summary>
    ''' UserInterface is requested because the handler writes to a control, and controls must be
    ''' touched on the UI thread.
    ''' </summary>
    <EventSubscription(EventTopicNames.StatusUpdate, Thread:=ThreadOption.UserInterface)>
    Public Sub OnStatusUpdate(ByVal sender As Object, ByVal e As EventArgs(Of String))
        StatusLabel.Text = e.Data
    End Sub

    <EventSubscription(EventTopicNames.ShowMessages, Thread:=ThreadOption.UserInterface)>
    Public Sub OnShowMessages(ByVal sender As Object, ByVal e As EventArgs(Of ClientList(Of cErrorMessage)))
        Messages.DataSource = e.Data
    End Sub

    ''' <summary>Asks the open views to close; the window stays open when one says no.</summary>
    Protected Overrides Sub OnFormClosing(ByVal e As FormClosingEventArgs)
        ' args starts at True and Fire calls the subscribers before it returns. Afterwards Data
        ' holds whatever the subscribers left there: with no subscribers it stays True and the
        ' window closes, and False cancels the closing.
        Dim args As New EventArgs(Of Boolean)(True)
        WorkItem.EventTopics(EventTopicNames.CloseYourView).Fire(Me, args)
        e.Cancel = Not args.Data
        MyBase.OnFormClosing(e)
    End Sub

End Class
