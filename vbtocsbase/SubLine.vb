' Represents a VB Sub declaration line and renders it as a C# method header or constructor. Match
' accepts any non-empty line holding a Sub token. The protected overrides give the
' RoutineLineAbstract base the Sub token type plus Sub-specific modifier and name objects.
' ToCSharp adjusts Modifiers before emitting, so reading it changes the line's state. ParseHandles
' fills HandlesClauses from a token range chosen by the caller.
Imports System.Text

Public Class SubLine
    Inherits RoutineLineAbstract

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

    ''' <summary>
    ''' Created on first read, so callers never get Nothing unless they assign it; ParseHandles
    ''' replaces it with a new collection.
    ''' </summary>
    Public Property HandlesClauses() As HandlesClauseTokenCollection
        Get
            If IsNothing(m_HandlesClauses) Then
                m_HandlesClauses = New HandlesClauseTokenCollection
            End If
            Return m_HandlesClauses
        End Get
        Set(ByVal Value As HandlesClauseTokenCollection)
            m_HandlesClauses = Value
        End Set
    End Property
    Private m_HandlesClauses As HandlesClauseTokenCollection


    Protected Overrides ReadOnly Property IdentifyingTokenType() As System.Type
        Get
            Return GetType(SubToken)
        End Get
    End Property

    Protected Overrides Function CreateModifierCollection(ByVal tokens As TokenCollection, ByVal startIndex As Integer, ByVal endIndex As Integer) As ModifierTokenCollection
        Return New SubModifierTokenCollection(tokens, startIndex, endIndex)
    End Function

    Protected Overrides Function CreateNameToken(ByVal t As Token) As AggregateNameToken
        Return New SubNameToken(t)
    End Function


    ''' <summary>
    ''' Unlike StructureLine.Match there is no End token check; a Sub token anywhere in the line is
    ''' enough.
    ''' </summary>
    Public Shared ReadOnly Property Match( _
        ByVal u _
        As UndefinedLine _
        ) As Boolean
        Get
            If u.LogicalTokenCount = 0 Then Return False
            If u.Tokens.AnyTokenIs(GetType(SubToken)) Then Return True

            Return False
        End Get
    End Property

    Public Overrides Function IsSubLine() As Boolean
        Return True
    End Function

    ''' <summary>
    ''' Modifiers are changed first: Shared when inside a module, public when no visibility is
    ''' given, and Shared again for external routines, so the text built below already reflects
    ''' them.
    ''' </summary>
    Public Overrides ReadOnly Property ToCSharp() As String
        Get

            ForceSharedIfInModule()
            Modifiers.ForcePublicIfNoVisibilitySpecified()
            If IsExternalRoutine Then
                Modifiers.ForceShared()
            End If


            Dim op As New System.Text.StringBuilder

            op.Append(StaticVariablesToCSharp)
            Dim m As String
            Dim a As String
            Dim nm As String
            Dim lgl As LogicalLine
            m = Modifiers.ToCSharp
            a = ""
            nm = CType(Name, IdentifierToken).ToCSharp
            If m.Length > 0 Then
                op.Append(m + " ")
            End If

            If op.Length > 0 Then
                If IsExternalRoutine Then
                    op.Append(" extern ")
                End If
            Else
                If IsExternalRoutine Then
                    op.Append("extern ")
                End If
            End If

            If Not IsNothing(Arguments) Then
                a = Arguments.ToCSharp
            End If
            lgl = Parent
            ' A Sub named New, in any letter case, becomes a constructor. The loop climbs Parent
            ' links to the nearest type line and uses its name, so Sub New in class Foo yields
            ' "public Foo(" + args + "){". This return drops the static-variable and modifier text
            ' built so far. With no enclosing type line, the Sub falls through to the ordinary
            ' void header.
            If nm.ToUpper = "NEW" And Not IsNothing(lgl) Then
                While Not IsNothing(lgl) AndAlso Not lgl.IsTypeLine
                    lgl = lgl.Parent
                End While
                If Not IsNothing(lgl) Then
                    nm = CType(CType(lgl, TypeLine).Name, IdentifierToken).ToCSharp
                    Return "public " + nm + "(" + a + "){"
                End If
            End If
            op.Append("void " + nm + " (" + a + ")")

            ' Abstract members, interface members and external routines end with a semicolon and
            ' get no body; every other Sub ends with a new line and an opening brace.
            If Modifiers.IsMustOverride Or IsInterfaceMemberLine Or IsExternalRoutine Then
                op.Append(";")
                Return op.ToString()
            End If
            op.Append(vbCrLf + "{")
            Return op.ToString()

        End Get
    End Property

    Public Overrides ReadOnly Property ShouldHaveBraceAfterLine() As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides Function IsExitableLine() As Boolean
        Return True
    End Function

    ''' <summary>
    ''' Replaces HandlesClauses with one HandlesClauseToken for each non-comma token from startIndex
    ''' through the last logical token, so tokens A , B give two clauses. Returns False and keeps
    ''' the old clauses when startIndex lies past the last token.
    ''' </summary>
    Public Function ParseHandles( _
        ByVal startIndex As Integer _
        ) As Boolean

        If startIndex > LastLogicalToken.LogicalLineIndex Then Return False

        HandlesClauses = New HandlesClauseTokenCollection

        Dim t As Token
        Dim i As Integer
        For i = startIndex To LastLogicalToken.LogicalLineIndex
            t = Tokens(i)
            If t.IsCommaToken = False Then
                HandlesClauses.Add(New HandlesClauseToken(t))
            End If
        Next
        Return True

    End Function

End Class
