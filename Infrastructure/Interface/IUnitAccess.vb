Namespace [Interface]

    ''' <summary>A user's rights on one view.</summary>
    Public Interface IUnitAccess
        Function CanExecute() As Boolean
        Function CanAdd() As Boolean
    End Interface

End Namespace
