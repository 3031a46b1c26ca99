''' <summary>
''' Recognizes and converts a #Const line. Match accepts an undefined line whose first logical token
''' is #Const. Parse then takes the second token as the name and the tokens after the first equals
''' sign as the expression. ToCSharp writes only #define with the name, and ShouldConvertToCSharp is
''' False.
''' </summary>
Public Class ConditionalConstantLine
    Inherits NonAggregateLogicalLine

    Private m_Name As ConditionalConstantNameToken
    Private m_Expression As ConditionalConstantExpressionTokenCollection

    Public Sub New()
        MyBase.new()
    End Sub
    Public Sub New(ul As UndefinedLine)
        MyBase.new(ul)
    End Sub
    Public Property Name As ConditionalConstantNameToken
        Get
            Return m_Name
        End Get
        Set(ByVal Value As ConditionalConstantNameToken)
            m_Name = Value
        End Set
    End Property

    Public Property Expression As ConditionalConstantExpressionTokenCollection
        Get
            Return m_Expression
        End Get
        Set(ByVal Value As ConditionalConstantExpressionTokenCollection)
            m_Expression = Value
        End Set
    End Property

    Public Overloads Shared ReadOnly Property Match(u As UndefinedLine) As Boolean
        Get
            If u.LogicalTokenCount = 0 Then
                Return False
            Else
                If u.FirstLogicalToken.IsPoundConstToken Then
                    Return True
                Else
                    Return False
                End If
            End If
        End Get
    End Property

    ''' <summary>
    ''' Name and Expression are reset first, so a failed parse keeps nothing from an earlier call;
    ''' Name is already set, though, when a missing equals sign fails the parse.
    ''' </summary>
    Protected Overrides Function Parse() As Boolean

        Dim i As Integer

        Name = Nothing
        Expression = Nothing

        If LogicalTokenCount < 2 Then
            Return False
        Else
            If Not SecondLogicalToken.IsIdentifierReferenceToken Then
                Return False
            End If
            Name = New ConditionalConstantNameToken(SecondLogicalToken)

            'now you need to spoon-feed the = sign
            i = Me.IndexOfFirstTokenType(GetType(EqualsToken), 0)
            ' IndexOfFirstTokenType returns -1 when the line has no EqualsToken, so parsing fails.
            If i = -1 Then
                Return False
            End If

            ' For #Const DEBUG = True the expression spans from the token after = to the last
            ' logical token, here just True.
            Expression = New ConditionalConstantExpressionTokenCollection(Me.Tokens, i + 1, LastLogicalToken.LogicalLineIndex)

            Return True
        End If
    End Function

    Public Overrides ReadOnly Property ShouldConvertToCSharp As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' The expression is not written, so #Const TRACE = False still becomes #define TRACE.
    ''' </summary>
    Public Overrides ReadOnly Property ToCSharp As String
        Get
            Dim rc As String
            rc = "#define " & Name.ToCSharp
            Return rc
        End Get
    End Property
End Class
