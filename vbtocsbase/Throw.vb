' Recognizes Throw statements. The keyword token reports itself as Throw, and a line whose first
' logical token is that keyword can match ThrowLine. Parsing keeps the tokens after the keyword as
' an optional exception expression, and output is a C# throw statement, bare when nothing follows
' the keyword.
Option Strict On
Option Explicit On

#Region "Tokens"

Public Class ThrowToken
    Inherits KeywordToken

    Public Overrides Function IsThrowToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Throw"
        End Get
    End Property

End Class


#End Region

#Region " Lines "

Public Class ThrowLine
    Inherits NonAggregateLogicalLine

    Private m_Expression As ExceptionTokenCollection

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

    Public Property Expression() As ExceptionTokenCollection
        Get
            Return m_Expression
        End Get
        Set(ByVal Value As ExceptionTokenCollection)
            m_Expression = Value
        End Set
    End Property

    Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            ' Checking the count first keeps an empty line from reading a first logical token that
            ' is not there.
            If u.LogicalTokenCount = 0 Then Return False
            If u.FirstLogicalToken.IsThrowToken Then Return True
            Return False
        End Get
    End Property

    Protected Overrides Function Parse() As Boolean
        Expression = Nothing
        ' A lone Throw keyword leaves Expression as Nothing, which ToCSharp turns into a bare
        ' rethrow.
        If LogicalTokenCount < 2 Then Return True
        ' The expression spans the second through last logical tokens, by their indexes in the
        ' line's token list.
        Expression = New ExceptionTokenCollection( _
            DirectCast(Tokens, TokenCollection), SecondLogicalToken.LogicalLineIndex, _
            LastLogicalToken.LogicalLineIndex)
        Return True
    End Function

    Public Overrides ReadOnly Property ToCSharp() As String
        Get
            If IsNothing(Expression) Then Return "throw;"
            Return "throw (" & DirectCast(Expression, TokenCollection).ToCSharp & ");"
        End Get
    End Property

End Class

#End Region
