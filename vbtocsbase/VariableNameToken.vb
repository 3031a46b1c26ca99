''' <summary>
''' Name token for a declared variable. When it is built from an existing token, a name equal to its
''' enclosing type's name outside any routine is renamed, and a MemberNamesSameAsEnclosingType
''' problem is recorded on the line. Type is read from the definition, and setting it has no effect.
''' </summary>
Public Class VariableNameToken
    Inherits VariableConstantNameToken

    Sub New()

        MyBase.New()

    End Sub

    Sub New(ByVal t As Token)

        MyBase.New(t)

        If SameNameAsEnclosingType() AndAlso IsNothing(Me.LogicalLine.ContainingRoutineLine) Then
            RenameToken()
            Me.LogicalLine.AddConversionProblem(New MemberNamesSameAsEnclosingType(Me.LogicalLine))
        End If

    End Sub

    Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal value As String)

        MyBase.New(logicalLineTokenCollection, logicalLineIndex, value)

    End Sub

    Sub New(ByVal s As String)

        MyBase.New(s)

    End Sub

    Public Overrides Function IsVariableNameToken() As Boolean
        Return True
    End Function

    Public Overrides Property Type() As IIdentifierDefinition
        Get
            Return Definition.Type
        End Get
        Set(ByVal Value As IIdentifierDefinition)
        End Set
    End Property 'Type

End Class 'VariableNameToken
