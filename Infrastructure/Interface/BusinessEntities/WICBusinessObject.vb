Namespace [Interface].BusinessEntities

    ''' <summary>
    ''' Base of the client business objects. Translators record each loaded value in OriginalValues;
    ''' the object counts as changed once a current value differs from its original.
    ''' </summary>
    Public MustInherit Class WICBusinessObject

        Public Property ID As Guid
        Public Property isNew As Boolean

        Public ReadOnly Property OriginalValues As New Dictionary(Of String, Object)

        Public ReadOnly Property isChanged As Boolean
            Get
                Return OriginalValues.Any(Function(original) Not Equals(Me.GetType().GetProperty(original.Key).GetValue(Me, Nothing), original.Value))
            End Get
        End Property

    End Class

    ''' <summary>A business object with insert and modify stamps and their display forms.</summary>
    Public MustInherit Class AuditableBusinessObject
        Inherits WICBusinessObject

        Public Property InsertStfpID As Guid
        Public Property InsertDt As DateTimeOffset
        Public Property LocalInsertDt As DateTimeOffset
        Public Property ModifyStfpID As Guid
        Public Property ModifyDt As DateTimeOffset
        Public Property LocalModifiedDt As DateTimeOffset
        Public Property ModifiedUserName As String
        Public Property ModifiedDate As String
        Public Property LocalModifiedDate As String
    End Class

End Namespace
