' Represents the Loop line that closes a Do block, recognised when its first logical token is
' Loop. Parse picks up an optional While or Until condition after the keyword. ToCSharp then
' writes the bottom of a C# do-while. It takes the condition from this line or, when this line has
' none, from the opening DoLine reached through StartingLine.
Option Explicit On
Option Strict On

Public Class LoopLine
    Inherits AggregateClosureLine

#Region "Constructors"
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub
#End Region

#Region "ClosesLine"
    ''' <summary>
    ''' Pairs this line with a DoLine as the block opener it ends.
    ''' </summary>
    Public Overrides ReadOnly Property ClosesLine() As Type
        Get
            Return GetType(DoLine)
        End Get
    End Property
#End Region


#Region "Member Variables (Properties)"
    Private m_WhileCondition As LogicalTokenCollection
    Public Property WhileCondition() As LogicalTokenCollection
        Get
            Return m_WhileCondition
        End Get
        Set(ByVal Value As LogicalTokenCollection)
            m_WhileCondition = Value
        End Set
    End Property
    Private m_UntilCondition As LogicalTokenCollection
    Public Property UntilCondition() As LogicalTokenCollection
        Get
            Return m_UntilCondition
        End Get
        Set(ByVal Value As LogicalTokenCollection)
            m_UntilCondition = Value
        End Set
    End Property
#End Region

#Region "Match"
    Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            ' A line with no logical tokens is rejected before FirstLogicalToken is read.
            If u.LogicalTokenCount < 1 Then
                Return False
            End If

            If u.FirstLogicalToken.IsLoopToken Then
                Return True
            End If

            Return False
        End Get
    End Property
#End Region

#Region "Is"
    Public Overrides Function IsLoopLine() As Boolean
        Return True
    End Function
#End Region

#Region "Parse"
    Protected Overrides Function Parse() As Boolean
        ' Both conditions are cleared so a repeated Parse keeps no stale value. While is searched
        ' first, so if both keywords appear, only the While condition is kept.
        WhileCondition = Nothing
        UntilCondition = Nothing

        ''while
        Dim whileIndex As Integer = Me.IndexOfFirstTokenType(GetType(WhileToken), 0)
        If whileIndex <> -1 Then
            ' The condition spans from the token after While to the line's last logical token. For
            ' Loop While x < 5 it holds x < 5.
            WhileCondition = New LogicalTokenCollection(Tokens, whileIndex + 1, LastLogicalToken.LogicalLineIndex)
            Return True
        End If

        ''until
        Dim untilIndex As Integer = Me.IndexOfFirstTokenType(GetType(UntilToken), 0)
        If untilIndex <> -1 Then
            UntilCondition = New LogicalTokenCollection(Tokens, untilIndex + 1, LastLogicalToken.LogicalLineIndex)
            Return True
        End If

        ' A bare Loop still parses successfully, with both conditions left as Nothing.
        Return True
    End Function
#End Region

#Region "ToCSharp"
    Public Overrides ReadOnly Property ToCSharp() As String
        Get
            Dim s As String = ""
            If Not IsNothing(WhileCondition) Then
                s = WhileCondition.ToCSharp
            ElseIf Not IsNothing(UntilCondition) Then
                ' Until is negated, so Loop Until done becomes } while (!(done));.
                s = "!(" + UntilCondition.ToCSharp + ")"
            Else
                ' With no condition on this line, the DoLine's own While or Until condition moves
                ' to the bottom of the loop. Without a starting line, or with a condition-free Do,
                ' the loop becomes while (true).
                If IsNothing(StartingLine) Then
                    s = "true"
                ElseIf StartingLine.IsDoLine Then
                    Dim dl As DoLine = CType(StartingLine, DoLine)
                    If Not IsNothing(dl.WhileCondition) Then
                        s = dl.WhileCondition.ToCSharp
                    ElseIf Not IsNothing(dl.UntilCondition) Then
                        s = "!(" + dl.UntilCondition.ToCSharp + ")"
                    Else
                        s = "true"
                    End If
                End If
            End If

            Return "} while (" + s + ");"
        End Get
    End Property
#End Region

End Class
