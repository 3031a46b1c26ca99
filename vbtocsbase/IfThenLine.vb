''' <summary>
''' Block If line, including the form whose condition continues onto further lines before Then.
''' </summary>
Public Class IfThenLine
    Inherits AggregateLogicalLine

    Public Sub New()
        MyBase.new()
    End Sub

    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

    Dim m_Condition As LogicalTokenCollection
    Public Property Condition() As LogicalTokenCollection
        Get
            Return m_Condition
        End Get
        Set(ByVal Value As LogicalTokenCollection)
            m_Condition = Value
        End Set
    End Property

    ''' <summary>
    ''' "If x = 1 Then" matches, and so does an If with no Then at all. "If x = 1 Then y = 2" does
    ''' not, because Then is not the last token.
    ''' </summary>
    Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            ' if we have less than 2 tokens we don't know what it is
            If u.LogicalTokenCount < 2 Then Return False

            ' if the first token is a if
            ' and we either have a then or this is the line continuation version of the if statement

            ' E.g. 
            ' If x = 1 
            ' or x = 3 Then
            If u.FirstLogicalToken.IsIfToken And (u.LastLogicalToken.IsThenToken Or Not u.Tokens.AnyTokenIs(GetType(ThenToken))) Then Return True

            Return False
        End Get
    End Property

    Protected Overrides Function Parse() As Boolean
        ' Cleared first so that a failed parse leaves no condition from an earlier parse.
        Condition = Nothing

        Dim ifPos As Integer

        ' the begin
        ifPos = Me(GetType(IfToken), 0)
        If ifPos = -1 Then Return False

        ' the Then is optional; without it the condition runs to the end of the line
        Dim endIfPos As Integer

        endIfPos = Me(GetType(ThenToken), 0)
        If endIfPos = -1 Then
            ' Pointing one past the last token makes the condition run to the end of the line.
            endIfPos = LastLogicalToken.LogicalLineIndex + 1
        End If

        ' The condition is the tokens strictly between If and Then.
        Condition = New LogicalTokenCollection(Tokens, ifPos + 1, endIfPos - 1)

        Return True
    End Function

    Public Overrides ReadOnly Property ToCSharp() As String
        Get
            ' Wraps the converted condition in "if (" and ")".
            Return "if (" & Condition.ToCSharp & ")"
        End Get
    End Property
End Class
