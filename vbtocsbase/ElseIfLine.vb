''' <summary>
''' Logical line for an ElseIf clause: Match accepts a line starting with ElseIf, Parse takes the
''' condition that follows, and the C# output is "else if (...)". It asks for a brace both before
''' and after the line, so the previous branch's block ends and a new one begins around it.
''' </summary>
Public Class ElseIfLine
    Inherits NonAggregateLogicalLine
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub
#Region "Tests"
    Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            ' Empty lines fail; when the first token isn't ElseIf the getter falls through to the
            ' default False.
            If u.LogicalTokenCount = 0 Then Return False
            If u.FirstLogicalToken.IsElseIfToken() Then Return True
        End Get
    End Property
#End Region
#Region "Variables"
    Private m_Expression As LogicalTokenCollection
#End Region
#Region "Properties"
    Public Property Expression() As LogicalTokenCollection
        Get
            Return m_Expression
        End Get
        Set(ByVal Value As LogicalTokenCollection)
            m_Expression = Value
        End Set
    End Property
#End Region
#Region "Parse"
    Protected Overloads Overrides Function Parse() As Boolean
        Expression = Nothing
        ' At least ElseIf plus one condition token is needed.
        If LogicalTokenCount < 2 Then Return False
        ' "ElseIf a = 1 Then" drops the trailing Then so the condition is "a = 1"; without Then
        ' the condition runs to the last token.
        If LastLogicalToken.IsThenToken Then
            'If the last token is the then after the expression
            Expression = New LogicalTokenCollection(Me.Tokens, SecondLogicalToken.LogicalLineIndex, LastLogicalToken.LogicalLineIndex - 1)
        Else
            'If on the line following the expression
            Expression = New LogicalTokenCollection(Me.Tokens, SecondLogicalToken.LogicalLineIndex, LastLogicalToken.LogicalLineIndex)
        End If
        Return True
    End Function
#End Region
#Region "Convert"
    Public Overrides ReadOnly Property ShouldHaveBraceAfterLine() As Boolean
        Get
            Return True
        End Get
    End Property
    Public Overrides ReadOnly Property ShouldHaveBraceBeforeLine() As Boolean
        Get
            Return True
        End Get
    End Property
    Public Overloads Overrides ReadOnly Property ToCSharp() As String
        Get
            Return "else if (" & Expression.ToCSharp & ")"
        End Get
    End Property
#End Region
End Class
