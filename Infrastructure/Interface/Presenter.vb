Imports Microsoft.Practices.CompositeUI

Namespace [Interface]

    ''' <summary>
    ''' Base of a view's presenter. The view sets View; the work item that builds the presenter is
    ''' injected. Disposing the presenter takes it out of its work item, so it gets no more topics.
    ''' </summary>
    Public MustInherit Class Presenter(Of TView)
        Implements IDisposable

        Private _saveTask As ToolStripItem
        Private _systemMessage As ToolStripItem

        Public Property View As TView

        <ServiceDependency()>
        Public Property WorkItem As WorkItem

        Public Overridable Sub OnViewReady()
        End Sub

        Protected Overridable Function Save() As Boolean
            Return True
        End Function

        Protected Overridable Sub PrepareToClose()
        End Sub

        ''' <summary>Prepares the view, then closes it in the workspace that shows it.</summary>
        Public Sub CloseView()
            PrepareToClose()
            Dim viewControl As Windows.Forms.Control = CType(CObj(View), Windows.Forms.Control)
            CType(viewControl.Parent, IWorkspace).Close(viewControl)
        End Sub

        ''' <summary>Puts a task with the given text in the shell's tool strip; it calls Save.</summary>
        Protected Sub AddSaveTask(ByVal name As String, ByVal text As String)
            _saveTask = New ToolStripButton(text) With {.Name = name}
            AddHandler _saveTask.Click, Sub() Save()
            WorkItem.UIExtensionSites(Constants.UIExtensionSiteNames.MainToolStrip).Add(_saveTask)
        End Sub

        Protected Sub RemoveSaveTask()
            WorkItem.UIExtensionSites(Constants.UIExtensionSiteNames.MainToolStrip).Remove(_saveTask)
        End Sub

        ''' <summary>Shows the system message that the shell keeps in the root work item's state.</summary>
        Protected Sub ShowSystemMessage()
            _systemMessage = New ToolStripStatusLabel(CStr(WorkItem.RootWorkItem.State(Constants.WorkItemStateNames.SystemMessage)))
            WorkItem.UIExtensionSites(Constants.UIExtensionSiteNames.MainStatus).Add(_systemMessage)
        End Sub

        Protected Sub RemoveSystemMessage()
            WorkItem.UIExtensionSites(Constants.UIExtensionSiteNames.MainStatus).Remove(_systemMessage)
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            WorkItem.Items.Remove(Me)
        End Sub

    End Class

End Namespace
