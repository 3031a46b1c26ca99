''' <summary>
''' Recognizes #If ... Then, an aggregate line closed by ConditionalEndIfLine, and writes it as C#
''' #if with the converted condition. Match requires #If first and Then last, and Parse takes the
''' tokens between them as Expression. No brace follows it in the output, and it reports that it
''' should not contain identifiers.
''' </summary>
Public Class ConditionalIfThenLine
    Inherits AggregateLogicalLine

    Private m_Expression As ConstantLogicalTokenCollection

    Public Sub New()
        MyBase.new()
    End Sub
    Public Sub New(ul As UndefinedLine)
        MyBase.new(ul)
    End Sub
    Public Overrides Function ShouldContainIdentifiers() As Boolean
        Return False
    End Function
    Public Overrides Function IsConditionalIfThenLine() As Boolean
        Return True
    End Function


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

        If LogicalTokenCount < 2 Then
            Return False
        Else
            ' Tokens from the second up to, but not including, a trailing Then form the condition,
            ' so #If DEBUG Then gives DEBUG; without Then the last token is kept.
            If LastLogicalToken.IsThenToken Then
                Expression = New ConstantLogicalTokenCollection(Me.Tokens, SecondLogicalToken.LogicalLineIndex, LastLogicalToken.LogicalLineIndex - 1)
            Else
                Expression = New ConstantLogicalTokenCollection(Me.Tokens, SecondLogicalToken.LogicalLineIndex, LastLogicalToken.LogicalLineIndex)
            End If
         Return True
        End If
    End Function

    ''' <summary>
    ''' Unlike #ElseIf matching, a trailing Then is required, so #If DEBUG alone does not match.
    ''' </summary>
    Public Overloads Shared ReadOnly Property Match(u As UndefinedLine) As Boolean
        Get
            If u.LogicalTokenCount < 2 Then
                Return False
            Else
                If u.FirstLogicalToken.IsPoundIfToken And u.Tokens.LastLogicalToken.IsThenToken Then
                    Return True
                Else
                    Return False
                End If
            End If
        End Get
    End Property
    ''' <summary>
    ''' C# preprocessor directives open no block, so no brace is written after this line.
    ''' </summary>
    Public Overrides ReadOnly Property ShouldHaveBraceAfterLine As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides ReadOnly Property ToCSharp As String
        Get
            Return "#if " & Expression.ToCSharp
        End Get
    End Property
End Class
