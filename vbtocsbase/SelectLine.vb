' Models a Select Case header line and converts it to a C# switch header. Match accepts a line
' starting with Select. Parse stores the selector expression, skipping an optional Case keyword,
' and ToCSharp wraps it in switch (...). The line is exitable and names ExitSelectLine as its exit
' line type.
Imports System

Public Class SelectLine
    Inherits AggregateLogicalLine

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

#Region "Expression: SelectTokenCollection"
    '-------------------------------------------------------------------------------
    Private m_Expression As SelectTokenCollection

    Public Property Expression() As SelectTokenCollection
        Get
            Return m_Expression
        End Get
        Set(ByVal Value As SelectTokenCollection)
            m_Expression = Value
        End Set
    End Property 'Expression
    '-------------------------------------------------------------------------------
#End Region

#Region "Properties"

    Public Overrides Function IsSelectLine() As Boolean
        Return True
    End Function

    Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            If u.LogicalTokenCount() < 1 Then Return False

            If u.FirstLogicalToken.IsSelectToken() Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property

#End Region

#Region "Parsing"

    Protected Overrides Function Parse() As Boolean
        Expression = Nothing
        ' A bare Select with no expression fails to parse and leaves Expression as Nothing.
        If LogicalTokenCount() < 2 Then Return False
        ' Select Case x and Select x both give the expression x, because the range starts at the
        ' third token when the second is Case.
        If SecondLogicalToken.IsCaseToken Then
            Expression = New SelectTokenCollection(Me.Tokens, ThirdLogicalToken.LogicalLineIndex(), LastLogicalToken.LogicalLineIndex())
        Else
            Expression = New SelectTokenCollection(Me.Tokens, SecondLogicalToken.LogicalLineIndex(), LastLogicalToken.LogicalLineIndex())
        End If
        Return True
    End Function

#End Region

#Region "Methods"

#Region "ToCSharp"

    Public Overrides ReadOnly Property ToCSharp() As String
        Get
            ' Reads Expression, so Parse must have succeeded first.
            Return "switch (" & Expression.ToCSharp & ")"
        End Get
    End Property

#End Region

#Region "Exit"

    Public Overrides Function IsExitableLine() As Boolean
        Return True
    End Function

    ''' <summary>
    ''' Names ExitSelectLine as the exit statement type for this block.
    ''' </summary>
    Public Overrides Function ExitLineType() As Type
        Return GetType(ExitSelectLine)
    End Function

#End Region

#End Region


End Class
