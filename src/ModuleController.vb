' When run, the controller registers translators and services, then extends the menu and tool
' strip, then adds views, in that order. It also shows the staff competency view in the main
' workspace when the matching event is published.
Imports TALMEBEX.Infrastructure.Interface.Services
Imports Microsoft.Practices.CompositeUI.EventBroker
Imports TALMEBEX.Infrastructure.Interface

Imports Microsoft.Practices.CompositeUI

Public Class ModuleController
    Inherits WorkItemController

    Public Sub New()
        MyBase.New()
    End Sub

#Region " run "

    ''' <summary>
    ''' ModuleInitializer calls Run right after it creates the controlled work item.
    ''' </summary>
    Public Overrides Overloads Sub Run()
        Me.RegisterEntityTranslators()
        Me.AddServices()
        Me.ExtendMenu()
        Me.ExtendToolStrip()
        Me.AddViews()
    End Sub

#End Region

#Region " register translators "

    Private Sub RegisterEntityTranslators()
    End Sub

#End Region

#Region " event handlers "

    <EventSubscription("Staff Competency", Thread:=ThreadOption.UserInterface)> _
    Public Sub OnShowStaffCompetency(ByVal sender As Object, ByVal e As EventArgs(Of String))
        ' The event's string payload becomes the view's name once the view is shown in the main
        ' workspace.
        Dim view As OPStaffCompetency = Me.ShowViewInWorkspace(Of OPStaffCompetency)(Constants.WorkspaceNames.MainWorkspace)
        view.ViewName = e.Data
        WorkItem.SmartParts.Remove(view)
    End Sub

#End Region

#Region " private methods "

    Private Sub AddServices()
    End Sub

    Private Sub ExtendMenu()
    End Sub

    Private Sub ExtendToolStrip()
    End Sub

    Private Sub AddViews()
    End Sub

#End Region

End Class
