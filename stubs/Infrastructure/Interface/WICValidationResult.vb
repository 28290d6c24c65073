' Replaces the maker's TALMEBEX.Infrastructure.Interface.WICValidationResult: a validation result naming an error-message id.
Imports Microsoft.Practices.EnterpriseLibrary.Validation

Namespace TALMEBEX.Infrastructure.Interface

    ''' <summary>
    ''' A validation result whose Message is the numeric id of an error message and whose
    ''' Parameters are that message's format arguments.
    ''' </summary>
    Public Class WICValidationResult
        Inherits ValidationResult

        Private ReadOnly _parameters As Object()

        Public Sub New(ByVal messageId As Integer, ByVal target As Object, ByVal key As String, ByVal ParamArray parameters As Object())
            MyBase.New(messageId.ToString(), target, key, Nothing, Nothing)
            _parameters = parameters
        End Sub

        Public ReadOnly Property Parameters As Object()
            Get
                Return _parameters
            End Get
        End Property

    End Class

End Namespace
