''' <summary>
''' Recognizes a #ElseIf line and writes it as C# #elif followed by the converted condition. Match
''' checks only the first token. Parse takes the condition from the second logical token up to the
''' last one, leaving out a trailing Then.
''' </summary>
Public Class ConditionalElseIfLine
    Inherits NonAggregateLogicalLine

    Private m_Expression As ConstantLogicalTokenCollection

    Public Sub New()
        MyBase.new()
    End Sub
    Public Sub New(ul As UndefinedLine)
        MyBase.new(ul)
    End Sub
    Public Property Expression As ConstantLogicalTokenCollection
        Get
            Return m_Expression
        End Get
        Set(Value As ConstantLogicalTokenCollection)
            m_Expression = Value
        End Set
    End Property
    Protected Overrides Function Parse() As Boolean

        Expression = Nothing

        ' At least #ElseIf and one more token are needed; with fewer, Expression stays Nothing.
        If LogicalTokenCount < 2 Then
            Return False
        Else
            ' Then is optional here: #ElseIf A Then and #ElseIf A both yield the condition A.
            If LastLogicalToken.IsThenToken Then
                Expression = New ConstantLogicalTokenCollection(Me.Tokens, SecondLogicalToken.LogicalLineIndex, LastLogicalToken.LogicalLineIndex - 1)
            Else
                Expression = New ConstantLogicalTokenCollection(Me.Tokens, SecondLogicalToken.LogicalLineIndex, LastLogicalToken.LogicalLineIndex)
            End If
            Return True
        End If
    End Function

    Public Overloads Shared ReadOnly Property Match(u As UndefinedLine) As Boolean
        Get
            If u.LogicalTokenCount = 0 Then
                Return False
            Else
                If u.FirstLogicalToken.IsPoundElseIfToken Then
                    Return True
                Else
                    Return False
                End If
            End If
        End Get
    End Property

    ''' <summary>
    ''' Needs a successful Parse first, since Expression is Nothing until then.
    ''' </summary>
    Public Overrides ReadOnly Property ToCSharp As String
        Get
            Return "#elif " & Expression.ToCSharp
        End Get
    End Property
End Class
