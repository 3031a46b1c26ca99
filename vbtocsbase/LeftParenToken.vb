''' <summary>
''' Opening parenthesis token. It supplies ( as its keyword and [ as its array form, finds its
''' matching closing paren by walking forward through logical tokens, and is left out of the C#
''' output when it directly follows TypeOf.
''' </summary>
Public Class LeftParenToken
    Inherits ParenthesisToken


    Overrides Function IsLeftParenToken() As Boolean
        Return True

    End Function

    Sub New()
    End Sub

    Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex)
    End Sub

    Overrides ReadOnly Property Keyword() As String
        Get
            Return "("
        End Get
    End Property

    Protected Overrides ReadOnly Property ArrayToken() As String
        Get
            Return "["
        End Get
    End Property

#Region "matching paren"


    ''' <summary>
    ''' Starts the count at 1 for this paren and walks forward through NextLogicalToken; the right
    ''' paren that brings the count to 0 is the match. For ( a ( b ) ), the second ) is returned.
    ''' Returns Nothing if the tokens run out first.
    ''' </summary>
    Public Function MatchingRightParenToken() As RightParenToken
        Dim nestLevel As Integer = 1
        Dim t As Token = Me.NextLogicalToken
        While Not IsNothing(t)
            If t.IsLeftParenToken() Then
                nestLevel += 1
            End If
            If t.IsRightParenToken() Then
                nestLevel -= 1
                If nestLevel = 0 Then
                    Return t
                End If
            End If
            t = t.NextLogicalToken
        End While
        Return Nothing
    End Function

#End Region

#Region "toCSharp"
    Public Overrides ReadOnly Property ToCSharp() As String
        Get
            Dim prevToken As Token = Me.PrevLogicalToken
            If Not IsNothing(prevToken) AndAlso prevToken.IsTypeOfToken() Then
                ' After TypeOf the paren becomes empty text, so TypeOf(x) keeps only x; in every
                ' other case the base conversion is used.
                Return "" 'TypeOf(xxx).Blah()    strip out
            End If
            Return MyBase.ToCSharp
        End Get
    End Property
#End Region

End Class
