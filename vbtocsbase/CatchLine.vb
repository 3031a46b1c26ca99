''' <summary>
''' Logical line for a Catch clause. Parse reads an optional variable name, an As exception type and
''' a When filter. It registers the name as an identifier and binds the name's first term to the
''' exception type. ToCSharp then builds the C# catch header from those parts and adds a when filter
''' if there is one. Parse clears all three parts first, so a line that lacks them renders as a bare
''' catch.
''' </summary>
Public Class CatchLine
    Inherits AggregateLogicalLine

    Private m_Name As IdentifierReferenceToken
    Private m_ExceptionType As TypeNameToken
    Private m_WhenExpression As LogicalTokenCollection

#Region " Constructors "
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub
#End Region

    Public Property Name() As IdentifierReferenceToken
        Get
            Return Me.m_Name
        End Get
        Set(ByVal Value As IdentifierReferenceToken)
            Me.m_Name = Value
        End Set
    End Property

    Public Property ExceptionType() As TypeNameToken
        Get
            Return Me.m_ExceptionType
        End Get
        Set(ByVal Value As TypeNameToken)
            Me.m_ExceptionType = Value
        End Set
    End Property

    Public Property WhenExpression() As LogicalTokenCollection
        Get
            Return Me.m_WhenExpression
        End Get
        Set(ByVal Value As LogicalTokenCollection)
            Me.m_WhenExpression = Value
        End Set
    End Property

    Public Overrides Function IsCatchLine() As Boolean
        Return True
    End Function

    Protected Overrides Function Parse() As Boolean
        Me.ExceptionType = Nothing
        Me.Name = Nothing
        Me.WhenExpression = Nothing

        ' A bare Catch has only one logical token and needs nothing more.
        If Me.LogicalTokenCount = 1 Then
            Return True
        End If

        ' A variable name is taken only when it directly follows Catch, as ex does in Catch ex As
        ' IOException.
        If Me.SecondLogicalToken.IsIdentifierReferenceToken Then
            Me.Name = New IdentifierReferenceToken(Me.SecondLogicalToken)
            Me.Identifiers.Add(Me.Name)
        End If

        ' A result of -1 means the line has no As, in which case no type is recorded.
        Dim asPos As Integer = Me(GetType(AsToken), 0)
        If asPos <> -1 Then
            ' The type is read from the token right after As. Any other kind of token there makes
            ' Parse fail.
            Dim typeToken As Token = Me.Tokens.Contents(asPos + 1)
            If Not typeToken.IsIdentifierReferenceToken Then
                Return False
            End If
            Me.ExceptionType = New TypeNameToken(typeToken)
            ' When a name is present, its first term gets the exception type as its definition and
            ' EXCEPTION as its resolution type.
            If Not IsNothing(Me.Name) Then
                CType(Me.Name.Terms(0), Term).Definition = Me.ExceptionType
                CType(Me.Name.Terms(0), Term).ResolutionType = ResolutionType.EXCEPTION
            End If
        End If

        ' The When filter runs from the token after When to the last logical token on the line.
        Dim whenPos As Integer = Me(GetType(WhenToken), 0)
        If whenPos <> -1 Then
            Me.WhenExpression = New LogicalTokenCollection(Me.Tokens, whenPos + 1, Me.LastLogicalToken.LogicalLineIndex)
        End If

        Return True
    End Function

    Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            If u.LogicalTokenCount = 0 Then Return False
            If u.FirstLogicalToken.IsCatchToken Then Return True
            Return False
        End Get
    End Property
    Public Overrides ReadOnly Property ShouldHaveBraceBeforeLine() As Boolean
        Get
            Return True
        End Get
    End Property
    Public Overrides ReadOnly Property ToCSharp() As String
        Get
            ' A When filter follows the catch clause as a C# exception filter.
            Dim filter As String = ""
            ' A When filter is wrapped as " when (...)" around its converted expression and
            ' attached to every form of the header.
            If Not IsNothing(Me.WhenExpression) Then filter = " when (" & Me.WhenExpression.ToCSharp & ")"
            ' With no variable there is no parenthesised part at all, for example "catch when
            ' (...)".
            If IsNothing(Me.Name) Then Return "catch" & filter

            ' A variable named without As is caught as Exception.
            Dim typeName As String = "Exception"
            If Not IsNothing(Me.ExceptionType) Then typeName = Me.ExceptionType.ToCSharp

            ' A variable with no recorded references is dropped, leaving only the type, for
            ' example "catch (IOException)". If References is Nothing, the name is kept.
            If Not IsNothing(Me.Name.References) AndAlso Me.Name.References.ContentsCount = 0 Then
                Return "catch (" & typeName & ")" & filter
            End If

            ' Otherwise both the type and the name are written, for example "catch (Exception ex)"
            ' when no As was given.
            Return "catch (" & typeName & " " & Me.Name.ToCSharp & ")" & filter

        End Get
    End Property
End Class
