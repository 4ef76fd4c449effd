' Loads the module: the root work item is injected through the constructor, and Load creates a
' child work item with a ModuleController and runs that controller.
Imports Microsoft.Practices.CompositeUI
Imports Microsoft.Practices.ObjectBuilder
Imports TALMEBEX.Infrastructure.Interface

Public Class ModuleInitializer
    Inherits ModuleInit

#Region " fields "

    Private _rootWorkItem As WorkItem

#End Region

#Region " constructors "

    <InjectionConstructor()> _
    Public Sub New( _
            <ServiceDependency()> ByVal rootWorkItem As WorkItem)
        MyBase.New()
        Me._rootWorkItem = rootWorkItem
    End Sub

#End Region

#Region " load "

    Public Overrides Sub Load()
        MyBase.Load()
        ' The new work item joins the root's WorkItems collection, and its Controller is created
        ' along with it.
        Dim controller As ControlledWorkItem(Of ModuleController) = Me._rootWorkItem.WorkItems.AddNew(Of ControlledWorkItem(Of ModuleController))()
        controller.Controller.Run()
    End Sub

#End Region

End Class
