''' <summary>
''' Keyword token for Is, whose C# form depends on the tokens before it: after TypeOf it becomes the
''' type test is, and otherwise it becomes ==.
''' </summary>
Public Class IsToken
    Inherits KeywordToken

    Public Overrides Function IsIsToken() As Boolean
        Return True
    End Function
    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Is"
        End Get
    End Property

#Region "toCSharp"
    Public Overrides ReadOnly Property ToCSharp() As String
        Get
            Dim t As Token
            t = Me.PrevSecondLogicalToken()
            If Not IsNothing(t) AndAlso t.IsTypeOfToken() Then
                Return "is"
            End If
            Dim t2 As Token
            t2 = Me.PrevFourthLogicalToken()
            ' Covers the parenthesised form, where TypeOf is four tokens back and ( and ) sit just
            ' before Is. Since And binds tighter than Or, the three parenthesised checks are
            ' grouped together. Example: TypeOf (a) Is Foo gives is.
            If Not IsNothing(t2) AndAlso (Me.PrevSecondLogicalToken.IsTypeOfToken() _
                Or t2.IsTypeOfToken() And Me.PrevLogicalToken.IsRightParenToken() And Me.PrevThirdLogicalToken.IsLeftParenToken()) Then
                Return "is"
            End If
            ' Every other Is compares references, written as "==". In a Case clause CaseExpression
            ' strips it.
            Return "=="
        End Get
    End Property
#End Region
End Class
