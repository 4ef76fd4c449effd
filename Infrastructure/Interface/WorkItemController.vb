Imports Microsoft.Practices.CompositeUI

Namespace [Interface]

    ''' <summary>Controller of a module's work item.</summary>
    Public MustInherit Class WorkItemController

        <ServiceDependency()>
        Public Property WorkItem As WorkItem

        Public Overridable Sub Run()
        End Sub

        ''' <summary>Adds a new view to the work item's smart parts and shows it in the named workspace.</summary>
        Protected Function ShowViewInWorkspace(Of TView)(ByVal workspaceName As String) As TView
            Dim view As TView = WorkItem.SmartParts.AddNew(Of TView)()
            WorkItem.Workspaces(workspaceName).Show(view)
            Return view
        End Function

    End Class

End Namespace
