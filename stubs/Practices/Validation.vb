' Stand-in for Microsoft.Practices.EnterpriseLibrary.Validation (no registry serves it): self-validation only.
Imports System.Runtime.ExceptionServices
Imports Microsoft.Practices.EnterpriseLibrary.Validation.Validators

Namespace Microsoft.Practices.EnterpriseLibrary.Validation

    Public Class ValidationResult

        ''' <summary>
        ''' The tag and validator arguments are dropped in this stub, while the library's
        ''' ValidationResult keeps them as its Tag and Validator properties.
        ''' </summary>
        Public Sub New(ByVal message As String, ByVal target As Object, ByVal key As String, ByVal tag As String, ByVal validator As Object)
            Me.Message = message
            Me.Target = target
            Me.Key = key
        End Sub

        Public ReadOnly Property Message As String
        Public ReadOnly Property Target As Object
        Public ReadOnly Property Key As String
    End Class

    Public Class ValidationResults
        Implements IEnumerable(Of ValidationResult)

        Private ReadOnly _results As New List(Of ValidationResult)

        Public Sub AddResult(ByVal result As ValidationResult)
            _results.Add(result)
        End Sub

        Public ReadOnly Property IsValid As Boolean
            Get
                Return _results.Count = 0
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                Return _results.Count
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator(Of ValidationResult) Implements IEnumerable(Of ValidationResult).GetEnumerator
            Return _results.GetEnumerator()
        End Function

        Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
            Return GetEnumerator()
        End Function

    End Class

    Public NotInheritable Class Validation

        Private Sub New()
        End Sub

        ''' <summary>Runs the <c>SelfValidation</c> methods of a <c>HasSelfValidation</c> target's class and its bases, bases first.</summary>
        Public Shared Function Validate(Of T)(ByVal target As T) As ValidationResults
            Dim results As New ValidationResults
            ' Only self-validation runs here, and validators declared by attributes, which the
            ' library also applies, are never evaluated.
            If target Is Nothing OrElse Not target.GetType().IsDefined(GetType(HasSelfValidationAttribute), True) Then Return results
            Dim types As New List(Of Type)
            Dim current = target.GetType()
            While current IsNot Nothing
                types.Insert(0, current)
                current = current.BaseType
            End While
            For Each type In types
                For Each method In type.GetMethods(BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Instance Or BindingFlags.DeclaredOnly)
                    If Not method.IsDefined(GetType(SelfValidationAttribute), False) Then Continue For
                    Try
                        method.Invoke(target, New Object() {results})
                    Catch ex As TargetInvocationException
                        ExceptionDispatchInfo.Capture(ex.InnerException).Throw()
                    End Try
                Next
            Next
            Return results
        End Function

    End Class

End Namespace

Namespace Microsoft.Practices.EnterpriseLibrary.Validation.Validators

    <AttributeUsage(AttributeTargets.Class, Inherited:=True)> _
    Public Class HasSelfValidationAttribute
        Inherits Attribute
    End Class

    <AttributeUsage(AttributeTargets.Method)> _
    Public Class SelfValidationAttribute
        Inherits Attribute
    End Class

End Namespace
