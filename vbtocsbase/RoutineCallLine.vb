''' <summary>
''' Recognises a statement that calls a routine and converts it to a C# expression statement. Match
''' accepts three shapes: a line starting with Call, a lone identifier, or an identifier followed by
''' a parenthesised argument list that ends the line. Parse keeps the tokens after Call, or else the
''' whole line, in Expression, and ToCSharp appends a semicolon. ShouldConvertToCSharp returns False
''' for calls to MyBase.New, MyClass.New and Me.New.
''' </summary>
Public Class RoutineCallLine
    Inherits NonAggregateLogicalLine

#Region "Constructors"

    Public Sub New()
        MyBase.New()
    End Sub 'New

    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub 'New

#End Region

#Region "Expression: StatementTokenCollection"
    '-------------------------------------------------------------------------------
    Private m_Expression As StatementTokenCollection

    Public Property Expression() As StatementTokenCollection
        Get
            Return m_Expression
        End Get
        Set(ByVal Value As StatementTokenCollection)
            m_Expression = Value
        End Set
    End Property 'Expression
    '-------------------------------------------------------------------------------
#End Region

#Region "Properties"

    Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            If u.LogicalTokenCount() < 1 Then Return False

            If u.FirstLogicalToken.IsCallToken Then
                Return True
            End If

			' method call OR delegate invocation
			If (u.LogicalTokenCount() = 1) And (u.FirstLogicalToken.IsIdentifierReferenceToken) Then
				Return True
			End If

            ' Any line that reaches this point with fewer than three tokens cannot hold a name
            ' plus both parentheses.
            If u.LogicalTokenCount() < 3 Then Return False

            ' Foo(1, 2) matches because it starts with an identifier and ( and ends with ).
            ' Foo(1).Bar does not, because its last token is Bar.
            If u.FirstLogicalToken.IsIdentifierReferenceToken() And _
               u.SecondLogicalToken.IsLeftParenToken() And _
               u.LastLogicalToken.IsRightParenToken() Then
                Return True
            End If
            Return False
        End Get
    End Property 'Match

#End Region

#Region "Parsing"

    Protected Overrides Function Parse() As Boolean

        'Create : StatementTokenCollection

        If Me.FirstLogicalToken.IsCallToken Then
            ' Drops the Call keyword, so Call Foo(1) converts the same way as Foo(1).
            Expression = New StatementTokenCollection(Me.Tokens, SecondLogicalToken.LogicalLineIndex(), LastLogicalToken.LogicalLineIndex())
        Else
            Expression = New StatementTokenCollection(Me.Tokens, FirstLogicalToken.LogicalLineIndex(), LastLogicalToken.LogicalLineIndex())
        End If
        Return True

    End Function 'Parse

#End Region

#Region "ToCSharp Properties"

    Public Overrides ReadOnly Property ToCSharp() As String
        Get
            Return Expression.ToCSharp & ";"
        End Get
    End Property 'ToCSharp

	Public Overrides ReadOnly Property ShouldConvertToCSharp() As Boolean
		Get
			' The first token is compared in uppercase, so me.new and Me.New both match.
			Dim firstToken As String = Expression.FirstToken.Value.ToUpper
			Select Case firstToken
				Case "MYBASE.NEW"
					Return False
				Case "MYCLASS.NEW"
					Return False
				Case "ME.NEW"
					Return False
			End Select
			Return True
		End Get
	End Property

#End Region 'ToCSharp Properties

End Class
