' Groups the string constants for commands, event topics, work item state, workspaces and UI
' extension sites; four classes inherit their shared sets from the infrastructure interface, and
' two of the classes add values of their own.
Namespace Constants

    Public Class CommandNames
        Inherits TALMEBEX.Infrastructure.Interface.Constants.CommandNames

    End Class

    Public Class EventTopicNames
        Inherits TALMEBEX.Infrastructure.Interface.Constants.EventTopicNames

        Public Const userDetails = "User Details"
    End Class

    Public Class WorkItemStateNames
        Public Const User_DatasetEntity = "UserDatasetEntity"
    End Class

    Public Class WorkspaceNames
        Inherits TALMEBEX.Infrastructure.Interface.Constants.WorkspaceNames

    End Class

    Public Class UIExtensionSiteNames
        Inherits TALMEBEX.Infrastructure.Interface.Constants.UIExtensionSiteNames

    End Class

End Namespace
