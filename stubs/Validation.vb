' Stand-in for the Enterprise Library Validation Application Block, which no registry serves here:
' Validation.Validate runs the self-validation methods that an entity declares.
Namespace Microsoft.Practices.EnterpriseLibrary.Validation

    Public Class Validation
        Public Shared Function Validate(Of T)(ByVal target As T) As ValidationResults
            Dim results As New ValidationResults
            If target IsNot Nothing AndAlso target.GetType().IsDefined(GetType(HasSelfValidationAttribute), True) Then
                ' Only methods marked SelfValidation run here. The Enterprise Library block also
                ' applies attribute-based and configured validators.
                For Each method In target.GetType().GetMethods()
                    If method.IsDefined(GetType(SelfValidationAttribute), True) Then method.Invoke(target, New Object() {results})
                Next
            End If
            Return results
        End Function
    End Class

    Public Class ValidationResults
        Implements IEnumerable(Of ValidationResult)

        Private ReadOnly _results As New List(Of ValidationResult)

        Public ReadOnly Property IsValid As Boolean
            Get
                Return _results.Count = 0
            End Get
        End Property

        Public Sub AddResult(ByVal result As ValidationResult)
            _results.Add(result)
        End Sub

        Public Function GetEnumerator() As IEnumerator(Of ValidationResult) Implements IEnumerable(Of ValidationResult).GetEnumerator
            Return _results.GetEnumerator()
        End Function

        Private Function GetEnumeratorUntyped() As IEnumerator Implements IEnumerable.GetEnumerator
            Return _results.GetEnumerator()
        End Function
    End Class

    Public Class ValidationResult
        Public ReadOnly Property Message As String

        ''' <summary>
        ''' Target, key, tag and validator are discarded. The library's ValidationResult exposes
        ''' them as properties.
        ''' </summary>
        Public Sub New(ByVal message As String, ByVal target As Object, ByVal key As String, ByVal tag As String, ByVal validator As Validator)
            Me.Message = message
        End Sub
    End Class

    Public MustInherit Class Validator
    End Class

    <AttributeUsage(AttributeTargets.Class)>
    Public Class HasSelfValidationAttribute
        Inherits Attribute
    End Class

    <AttributeUsage(AttributeTargets.Method)>
    Public Class SelfValidationAttribute
        Inherits Attribute
    End Class

End Namespace
