Namespace [Interface]

    ''' <summary>Event data of an event topic; a subscriber may set Data to answer the publisher.</summary>
    Public Class EventArgs(Of T)
        Inherits System.EventArgs

        Public Sub New(ByVal data As T)
            Me.Data = data
        End Sub

        Public Property Data As T
    End Class

End Namespace
