' Base type of every token in a logical line. Each token knows the LogicalLineTokenCollection it
' sits in and its index there, and from those two it derives its neighbours, line, file and
' project. The indexed constructor writes the token straight into the line's slot, so a new token
' takes over an existing position. Helpers scan neighbours during C# output: finding which
' argument of a call a token is, deciding whether an empty () can be dropped or one must be added
' after New, and storing default values for omitted optional arguments on comma and right-paren
' tokens.
Option Strict On
Option Explicit On


Public MustInherit Class Token
    Inherits VBConverterObject

    Public MustOverride Property Value() As String

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, _
        ByVal logicalLineIndex As Integer)
        Me.LogicalLineTokenCollection = logicalLineTokenCollection
        Me.LogicalLineIndex = logicalLineIndex
        ' Only a slot already present in the line's token list is overwritten, and its previous
        ' occupant is first dropped from the project's identifier references; a token built for an
        ' index at or past the end is not stored.
        If LogicalLine.Tokens.ContentsCount > Me.LogicalLineIndex Then
            DirectCast(LogicalLine.Tokens.Contents(Me.LogicalLineIndex), Token). _
                RemoveFromIdentifierReferenceTokens()
            LogicalLine.Tokens.Contents(Me.LogicalLineIndex) = Me
        End If
    End Sub

    Public Sub RemoveFromIdentifierReferenceTokens()
        'Remove token from the identifier references if it is there.
        'Else, it will have multiple entries.
        If LogicalLine.Project.IdentifierReferenceTokens.Contents.Contains(Id) Then
            LogicalLine.Project.IdentifierReferenceTokens.Contents.Remove(Id)
        End If
    End Sub

    'so we can change a token without reassigning it--and loosing its type
    Public Sub ReplaceWithToken(ByVal t As Token)
        ' Only the slot changes: t is not given this token's collection or LogicalLineIndex here,
        ' and this token keeps its own index although it no longer occupies that slot.
        LogicalLine.Tokens.Contents(LogicalLineIndex) = t
    End Sub

    Public Property LogicalLineTokenCollection() As LogicalLineTokenCollection
        Get
            Return m_logicalLineTokenCollection
        End Get
        Set(ByVal Value As LogicalLineTokenCollection)
            m_logicalLineTokenCollection = Value
        End Set
    End Property

    Public Property LogicalLineIndex() As Integer
        Get
            Return m_logicalLineIndex
        End Get
        Set(ByVal Value As Integer)
            m_logicalLineIndex = Value
        End Set
    End Property

    Public Overrides Function IsToken() As Boolean
        Return True
    End Function
    Public ReadOnly Property LogicalLine() As LogicalLine
        Get
            ' Nothing for a detached token or a collection without a line; File and Project pass
            ' that Nothing on.
            If IsNothing(LogicalLineTokenCollection) Then Return Nothing
            If IsNothing(LogicalLineTokenCollection.Line) Then Return Nothing
            Return DirectCast(LogicalLineTokenCollection.Line, LogicalLine)
        End Get
    End Property

    Public ReadOnly Property NextLogicalToken() As Token
        Get
            If IsNothing(LogicalLineTokenCollection) Then Return Nothing
            ' Neighbours come from index arithmetic on the owning collection, so they reflect the
            ' current slot contents, including replacements; Nothing past either end.
            If LogicalLineTokenCollection.ContentsCount > LogicalLineIndex + 1 Then
                Return DirectCast(LogicalLineTokenCollection.Contents(LogicalLineIndex + 1), Token)
            Else
                Return Nothing
            End If
        End Get
    End Property

    Public ReadOnly Property PrevLogicalToken() As Token
        Get
            If IsNothing(LogicalLineTokenCollection) Then Return Nothing
            If LogicalLineIndex > 0 Then _
                Return DirectCast(LogicalLineTokenCollection. _
                    Contents(LogicalLineIndex - 1), Token)
            Return Nothing
        End Get
    End Property

    Public Function PrevSecondLogicalToken() As Token
        Dim t As Token

        ' Each step stops at the first missing neighbour, e.g. for a token at index 1 the previous
        ' token exists but PrevSecondLogicalToken is Nothing.
        t = PrevLogicalToken
        If IsNothing(t) Then Return Nothing
        Return t.PrevLogicalToken
    End Function

    Public Function PrevThirdLogicalToken() As Token
        Dim t As Token

        t = PrevLogicalToken
        If IsNothing(t) Then Return Nothing
        t = t.PrevLogicalToken
        If IsNothing(t) Then Return Nothing
        Return t.PrevLogicalToken
    End Function

    Public Function PrevFourthLogicalToken() As Token
        Dim t As Token

        t = PrevLogicalToken
        If IsNothing(t) Then Return Nothing
        t = t.PrevLogicalToken
        If IsNothing(t) Then Return Nothing
        t = t.PrevLogicalToken
        If IsNothing(t) Then Return Nothing
        Return t.PrevLogicalToken
    End Function

    Public Function NextSecondLogicalToken() As Token
        Dim t As Token

        t = NextLogicalToken
        If IsNothing(t) Then Return Nothing
        Return t.NextLogicalToken
    End Function

    Public Function NextThirdLogicalToken() As Token
        Dim t As Token

        t = NextLogicalToken
        If IsNothing(t) Then Return Nothing
        t = t.NextLogicalToken
        If IsNothing(t) Then Return Nothing
        Return t.NextLogicalToken
    End Function

    Public Sub SetNextLogicalToken(ByVal t As Token)
        ' Writes the neighbouring slot only if it exists, so at the line's end the call does
        ' nothing; the written token's own LogicalLineIndex is not changed.
        If LogicalLineTokenCollection.ContentsCount > LogicalLineIndex + 1 Then _
            LogicalLineTokenCollection. _
                Contents(LogicalLineIndex + 1) = t
    End Sub
    Public Sub SetPrevLogicalToken(ByVal t As Token)
        If LogicalLineIndex > 0 Then _
            LogicalLineTokenCollection. _
                Contents(LogicalLineIndex - 1) = t
    End Sub

    Public Overrides Function ToString() As String
        Return Value
    End Function

    Public ReadOnly Property File() As VBFile
        Get
            If IsNothing(LogicalLine) Then Return Nothing
            Return LogicalLine.File()
        End Get
    End Property

    Public ReadOnly Property Project() As VBProjectFile
        Get
            If IsNothing(File()) Then Return Nothing
            Return File.ProjectFile
        End Get
    End Property

    Public Overrides ReadOnly Property ToCSharp() As String
        Get
            Return Value
        End Get
    End Property

    Public Overridable Function Description() As String
        Return LogicalLine.Description & ControlChars.Tab & Value
    End Function

    Public Function IsArgumentInCallingRoutine(ByRef argNbr As Integer, _
    ByRef routineName As IdentifierReferenceToken) As Boolean
        ' stack counts right parens not yet balanced while walking backwards, so commas and parens
        ' of nested groups are ignored. E.g. for Foo(a, (b), c) starting at c: the comma gives
        ' argNbr 2, ) raises stack to 1, ( lowers it to 0, the next comma gives 3, and the (
        ' before a with stack 0 is preceded by Foo, so the result is True with argNbr 3 and
        ' routineName Foo.
        Dim stack As Integer = 0
        Dim t As Token

        t = PrevLogicalToken
        argNbr = 1
        Do Until IsNothing(t)
            If t.IsCommaToken And stack = 0 Then argNbr += 1

            ' The first opening paren not balanced by a later one is the call's own; it counts as
            ' a call only when an identifier reference stands right before it.
            If t.IsLeftParenToken And stack = 0 Then
                t = t.PrevLogicalToken
                If Not IsNothing(t) Then
                    If t.IsIdentifierReferenceToken Then
                        routineName = DirectCast(t, IdentifierReferenceToken)
                    Else
                        Return False
                    End If
                Else
                    Return False
                End If
                Return True
            End If
            If t.IsLeftParenToken Then stack -= 1
            If t.IsRightParenToken Then stack += 1
            t = t.PrevLogicalToken
        Loop
        ' Reaching the start of the line means the token is inside no unbalanced parenthesis.
        Return False
    End Function

    Public Function SkipNextTwoParenthesisTokens() As Boolean
        Dim identifierReferenceToken As IdentifierReferenceToken
        Dim t As Token

        ' True only for an identifier that does not follow New, whose definition is known and is
        ' not a method, and that is immediately followed by ( and ); ToCSharp then skips that
        ' empty pair.
        If Not IsIdentifierReferenceToken() Then Return False

        t = PrevLogicalToken
        If Not IsNothing(t) Then
            If t.IsNewToken Then Return False
        End If

        identifierReferenceToken = DirectCast(Me, IdentifierReferenceToken)
        ' An identifier without a resolved definition keeps its parentheses.
        If Not IsNothing(identifierReferenceToken.Definition) Then
            If Not identifierReferenceToken.Definition.IsMethod Then
                'Is a variable, so OK
                t = NextLogicalToken
                If Not IsNothing(t) Then
                    If t.IsLeftParenToken Then
                        t = t.NextLogicalToken
                        If Not IsNothing(t) Then
                            If t.IsRightParenToken Then
                                'All the checks have passed our first two tokens are ()
                                'We don't need () because .length is a
                                'property (if (array), not (array())
                                Return True
                            End If
                        End If
                    End If
                End If
            End If
        End If
        Return False
    End Function

    Public Function AddParenthesisAfterNew() As Boolean
        Dim t1 As Token
        Dim t2 As Token

        ' True when the previous token is New and a next token exists that is not (, e.g. Foo in
        ' New Foo, Bar, where ToCSharp appends (); New Foo at the very end of the line has no next
        ' token and gives False.
        t1 = PrevLogicalToken
        If Not IsNothing(t1) Then
            If t1.IsNewToken Then
                t2 = NextLogicalToken
                If Not IsNothing(t2) Then
                    If Not t2.IsLeftParenToken Then Return True
                End If
            End If
        End If
        Return False
    End Function

    Public Sub AddOptionalArguments()
        Dim t As Token
        Dim identifierReferenceToken As IdentifierReferenceToken
        Dim argumentDefinitions As ArgumentDefinitionCollection
        Dim defaultValues As String
        Dim commaToken As CommaToken
        Dim paren As Integer

        ' Works only for an identifier with a known definition followed by (. The loop steps
        ' through the written arguments: a comma where an argument would start marks an empty
        ' argument and gets that argument's default value, otherwise the whole argument is
        ' skipped. At the end the defaults from the final count onward go on the closing paren.
        If Not IsIdentifierReferenceToken() Then Exit Sub
        If IsNothing(NextLogicalToken) Then Exit Sub
        If Not NextLogicalToken.IsLeftParenToken Then Exit Sub
        identifierReferenceToken = DirectCast(Me, IdentifierReferenceToken)
        If IsNothing(identifierReferenceToken.Definition) Then Exit Sub

        'this changes the tokens
        t = NextLogicalToken.NextLogicalToken
        Dim argNbr As Integer = 0
        argumentDefinitions = identifierReferenceToken.Definition.Arguments
        Do Until IsNothing(t)
            'While we are loading parameters
            If t.IsCommaToken Then
                commaToken = DirectCast(t, CommaToken)
                commaToken.OptionalParameters = _
                    DirectCast(argumentDefinitions.DefaultValueForArgumentNbr(argNbr), String)
                t = t.NextLogicalToken
            Else
                If t.IsRightParenToken Then
                    Exit Do
                End If
                ' paren restarts at 0 for each argument; reaching -1 means the call's own ) was
                ' hit, and t stays on it so the outer loop exits.
                paren = 0

                While Not IsNothing(t)

                    If t.IsLeftParenToken() Then
                        paren = paren + 1
                    End If

                    If t.IsRightParenToken() Then
                        paren = paren - 1
                        If paren = -1 Then
                            Exit While
                        End If
                    End If
                    If t.IsCommaToken() And paren = 0 Then
                        t = t.NextLogicalToken
                        Exit While
                    End If
                    t = t.NextLogicalToken
                End While
            End If
            ' One increment per argument, empty or written, so argNbr is a zero-based argument
            ' number.
            argNbr += 1
        Loop

        ' For Foo(a, , c) argNbr is 3 here, so the closing paren carries defaults starting at the
        ' fourth declared argument.
        defaultValues = argumentDefinitions.DefaultValuesFromArgumentNumber(argNbr)
        If t.IsRightParenToken Then
            DirectCast(t, RightParenToken).OptionalParameters = defaultValues
        End If

    End Sub

#Region " Member Variables "

    ''' <summary>
    ''' Owning collection and position in it: the only link from a token to its neighbours, line,
    ''' file and project.
    ''' </summary>
    Private m_logicalLineTokenCollection As LogicalLineTokenCollection
    Private m_logicalLineIndex As Integer

#End Region


End Class
