Namespace [Interface].Constants

    ''' <summary>Names shared by the shell and the modules; modules inherit these classes.</summary>
    Public Class CommandNames
    End Class

    ''' <summary>
    ''' Topic names that publishers and subscribers must spell identically to meet.
    ''' </summary>
    Public Class EventTopicNames
        Public Const StatusUpdate As String = "StatusUpdate"
        Public Const ShowMessages As String = "ShowMessages"
        Public Const Close As String = "Close"
        Public Const CloseYourView As String = "CloseYourView"
    End Class

    ''' <summary>
    ''' The name passed to ShowViewInWorkspace for the shell's main view area.
    ''' </summary>
    Public Class WorkspaceNames
        Public Const MainWorkspace As String = "MainWorkspace"
    End Class

    ''' <summary>
    ''' Keys of UIExtensionSites: the Presenter adds its save task to MainToolStrip and its message
    ''' label to MainStatus.
    ''' </summary>
    Public Class UIExtensionSiteNames
        Public Const MainToolStrip As String = "MainToolStrip"
        Public Const MainStatus As String = "MainStatus"
    End Class

    ''' <summary>
    ''' Key in the root work item's State that ShowSystemMessage reads as text.
    ''' </summary>
    Public Class WorkItemStateNames
        Public Const SystemMessage As String = "SystemMessage"
    End Class

End Namespace
