Imports Microsoft.Practices.EnterpriseLibrary.Validation
Imports Microsoft.Practices.EnterpriseLibrary.Validation.Validators

Namespace [Interface].BusinessEntities

    ''' <summary>A validation result whose Message is the id of an error message; Parameters fill its placeholders.</summary>
    Public Class WICValidationResult
        Inherits ValidationResult

        Public Sub New(ByVal messageId As Integer, ByVal ParamArray parameters() As Object)
            MyBase.New(messageId.ToString())
            Me.Parameters = parameters
        End Sub

        Public ReadOnly Property Parameters As Object()
    End Class

    ''' <summary>The property must hold a value: not Nothing and not blank text.</summary>
    Public NotInheritable Class WICRequiredValidatorAttribute
        Inherits ValidatorAttribute

        Private ReadOnly _messageId As Integer
        Private ReadOnly _fieldName As String

        Public Sub New(ByVal messageId As Integer, ByVal fieldName As String)
            _messageId = messageId
            _fieldName = fieldName
        End Sub

        Public Overrides Sub DoValidate(ByVal objectToValidate As Object, ByVal currentTarget As Object, ByVal key As String, ByVal validationResults As ValidationResults)
            If objectToValidate Is Nothing OrElse String.IsNullOrWhiteSpace(objectToValidate.ToString()) Then
                validationResults.Add(New WICValidationResult(_messageId, _fieldName))
            End If
        End Sub

    End Class

End Namespace
