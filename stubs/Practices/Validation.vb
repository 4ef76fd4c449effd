' Stand-in for Enterprise Library's Validation block: validates an object against the validator
' attributes declared on its type's properties.
Namespace Microsoft.Practices.EnterpriseLibrary.Validation

    Public Class ValidationResult

        Public Sub New(ByVal message As String)
            Me.Message = message
        End Sub

        Public ReadOnly Property Message As String
    End Class

    Public Class ValidationResults
        Inherits List(Of ValidationResult)
    End Class

    Public NotInheritable Class Validation

        Private Sub New()
        End Sub

        Public Shared Function Validate(Of T)(ByVal target As T) As ValidationResults
            Dim results As New ValidationResults()
            ' Only validator attributes on the properties of T are read here. Enterprise Library
            ' also takes validators from configuration.
            For Each prop As PropertyInfo In GetType(T).GetProperties()
                For Each validator As Validators.ValidatorAttribute In prop.GetCustomAttributes(GetType(Validators.ValidatorAttribute), True)
                    validator.DoValidate(prop.GetValue(target, Nothing), target, prop.Name, results)
                Next
            Next
            Return results
        End Function

    End Class

End Namespace

Namespace Microsoft.Practices.EnterpriseLibrary.Validation.Validators

    <AttributeUsage(AttributeTargets.Property, AllowMultiple:=True)>
    Public MustInherit Class ValidatorAttribute
        Inherits Attribute

        ''' <summary>Adds a result to validationResults when objectToValidate breaks the rule.</summary>
        Public MustOverride Sub DoValidate(ByVal objectToValidate As Object, ByVal currentTarget As Object, ByVal key As String, ByVal validationResults As ValidationResults)
    End Class

End Namespace
