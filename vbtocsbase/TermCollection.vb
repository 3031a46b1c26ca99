''' <summary>
''' A collection of terms making up an identifier
''' </summary>
Public Class TermCollection
    Inherits TokenCollection

    '*******************************************************************************************************************
    '
    ' IsSpecialName indicates an identifier that contains [ or ] characters (VB to .NET only)
    ' This will probably disappear when NewIdentifierDefinition is implemented, 
    ' as IsSpecialName is a property of an IdentifierDefinition, not a term reference
    '
    ' Two kinds of implicit types can occur in declaration or cast expressions, DATE and INTEGER
    ' These should be changed to DateTime and Int32.  An experimental 2-definition TermCollection 
    ' method was devised to handle this.  This should be implemente via NewIdentifierDefinition.
    ' Hard code (until Item #4 occurs) the replacement.
    '
    '*******************************************************************************************************************

#Region "Class declarations and constructr"

    Private m_IsSpecialName As Boolean

    ''' <summary>
    ''' Starts with IsSpecialName False; the identifier constructor sets it only when a bracket
    ''' is present.
    ''' </summary>
    Public Sub New()
        IsSpecialName = False
    End Sub

    ''' <summary>
    ''' Builds one Term per dotted part, all sharing the same token. Example: "Now.Day" gives
    ''' the first part "DateTime.Now", so the terms are DateTime, Now and Day.
    ''' </summary>
    Public Sub New(ByVal identifier As String, Optional ByVal token As IdentifierToken = Nothing)
        Me.New()

        'Need to look for the IsSpecialName that is [term] or [term].term.terms.  Ignore the special case
        'that the term is [term.term].term.terms since this has to be handled as a VB error (we don't have IntelliSense)
        If InStr(identifier, "[") > 0 Then IsSpecialName = True
        If InStr(identifier, "]") > 0 Then IsSpecialName = True

        Dim i As Integer
        'Need to split on dot
        Dim s As String = Trim(Replace(Replace(identifier, "[", "", 1, -1), "]", "", 1, -1))
        ' An empty identifier still splits into one empty part, so this constructor always
        ' adds at least one Term.
        Dim t() As String = Split(s, ".")
        Dim s2() As String
        Dim termList As New ArrayList

        ' The first part is split again after ChangeFirstTerm because a mapping may itself
        ' contain a dot ("Now" becomes "DateTime.Now"). The other parts are added unchanged.
        t(0) = ChangeFirstTerm(t(0))

        'This has to be recursive, since either t(0) or anyone else can reference or even be a propertygroup
        s2 = Split(t(0), ".")
        For i = 0 To s2.Length - 1
            termList.Add(s2(i))
        Next
        For i = 1 To t.Length - 1
            termList.Add(t(i))
        Next

        For Each s In termList
            Add(New Term(s, token))
        Next
    End Sub

    '
    'Handles the VB -> .NET transitions where a term has to be changed
    'Currently handled are the two valid variable declaration statements
    'that define the variable as a reserved word
    '
    Private Function ChangeFirstTerm(ByVal term As String) As String
        ' Only the first part is mapped, and the match ignores case, so "date", "Date" and
        ' "DATE" all become "DateTime". When IsTypeCharacter accepts the last character, that
        ' one character is dropped and no other mapping is applied.
        Dim s As String = term.ToUpper

        If s = "DATE" Then
            Return "DateTime"
        ElseIf s = "INTEGER" Then
            Return "Int32"
        ElseIf s = "SHORT" Then
            Return "Int16"
        ElseIf s = "NOW" Then
            Return "DateTime.Now"
        ElseIf IsTypeCharacter(Right(term, 1)) Then
            Return Microsoft.VisualBasic.Left(term, term.Length - 1)
        Else
            Return term
        End If
    End Function

    Public Property IsSpecialName() As Boolean
        Set(ByVal NewValue As Boolean)
            m_IsSpecialName = NewValue
        End Set

        Get
            Return m_IsSpecialName
        End Get
    End Property

#End Region

#Region "Class Methods"

    ''' <summary>
    ''' Returns the first term's firsttoken if any
    ''' </summary>
    Public Function Token() As Token
        ' Goes through FirstTerm, so it has the same need for at least one term.
        Return FirstTerm.Token
    End Function

    ''' <summary>
    ''' Returns the first Term
    ''' </summary>
    Public Function FirstTerm() As Term
        ' There is no empty check here. Callers must ensure at least one term, unlike
        ' FirstTermString, which returns "" for an empty collection.
        Return Contents(0)
    End Function

    ''' <summary>
    ''' Gets the first term's string, again checking for 0 terms (not likely),
    ''' so we can Debug.Assert(Not NoTermZeroLength)
    ''' </summary>
    Public ReadOnly Property FirstTermString() As String
        Get
            If Length = 0 Then Return ""
            Return CType(Contents(0), Term).Term
        End Get
    End Property

    Public ReadOnly Property FirstTermStringUpperCase() As String
        Get
            Return FirstTermString.ToUpper
        End Get
    End Property

    ' The C#code to reference a term consists of nothing more than 
    ' [The ModuleName of the reference if not the current module].term
    ' The really nasty part is building up the qualifiers.  This is done
    ' with a string build (built from the lineitem to the left to the right
    ' Since this terminal's prevQualifier is the previous term's definition,
    ' It actually looks up from left to right as: (a) class (b) if class is namespace
    ' or property or method, then get typedef of that class.  So it looks like it's
    ' recursive, but it's not because there aren't term pointers stored. This is 
    ' easy to change.

    'We start the loop with the second term of the n-termmed string, as the first
    'term has already been handled (the unqualified case).
    Public Overrides ReadOnly Property ToCSharp() As String
        Get
            Dim s As String = ""
            Dim index As Integer = 0
            'Make sure there are no duplicate namespace qualifiers previous,
            'as may be the case when a duplicate namespace reference is clipped, so
            'it will not have the full dotted name. This doesn't totally solve the
            'problem of duplicates, only the most frequent occurence (they all should,
            'but doing this right will require some redesign).
            Dim [set] As New StringSet(False)

            ' An empty collection converts to "".
            If ContentsCount = 0 Then Return ""

            Dim ft As Term = Contents(0)

            If Not ft.Term = "" Then
                ' The first term is prefixed with its definition's module unless the token is
                ' an IdentifierToken in that same module. Default-property references, and
                ' terms without a definition or module, are written bare.
                If Not ft.ReferencesDefaultProperty Then
                    If Not IsNothing(ft.Definition) Then
                        If ft.Definition.ModuleName <> "" Then
                            If Token.IsIdentifierToken Then
                                If CType(Token, IdentifierToken).ModuleName <> ft.Definition.ModuleName Then
                                    s &= ft.Definition.ModuleName & "." & ft.ToCSharp(True)
                                Else
                                    s &= ft.ToCSharp(True)
                                End If
                            Else
                                s &= ft.Definition.ModuleName & "." & ft.ToCSharp(True)
                            End If
                        Else
                            s &= ft.ToCSharp(True)
                        End If
                    Else
                        s &= ft.ToCSharp(True)
                    End If
                Else
                    s &= ft.ToCSharp(True)
                End If
                ' The "@" makes the C# a verbatim identifier, so a name bracketed in VB stays
                ' usable when it matches a C# keyword. It goes on the name, after any module.
                If IsSpecialName Then s = Left(s, InStrRev(s, ".")) & "@" & Mid(s, InStrRev(s, ".") + 1)

                'clip dotted namespaces to terms and add the terms to the context
                'so the singe terms will not replace them (we prefer the entire dotted 
                'namespace since we have that value).  We use this hack a temporary 
                'workaround.
                For Each PrecedingTerm As String In Split(s, ".")
                    ' Every dotted piece of the first term, including any module prefix, goes
                    ' into the set so later terms do not repeat it.
                    [set].Add(PrecedingTerm)
                Next
            End If

            For index = 1 To ContentsCount - 1
                Dim t As Term = CType(Contents(index), Term)
                Dim ModuleName As String
                Dim TermName As String

                If Not IsNothing(t.Definition) Then
                    ModuleName = t.Definition.ModuleName
                Else
                    ModuleName = ""
                End If

                TermName = t.ToCSharp(False)

                'This code needs to be subclassed so that it tolerates
                'terms not being present.  However, for now:

                If Not t.ReferencesDefaultProperty Then
                    ' A later term is qualified by its module only if that module name is not
                    ' already in the set. Example: a first term written as "Mod1.Foo" fills
                    ' {Mod1, Foo}. A next term Bar from Mod1 adds ".Bar"; from Mod2 it adds
                    ' ".Mod2.Bar" and Mod2 joins the set.
                    If Not ModuleName = "" And Not [set].Contains(ModuleName) Then
                        s &= "." & ModuleName & "." & TermName
                        [set].Add(ModuleName)
                        [set].Add(TermName)
                    Else
                        s &= "." & TermName
                        [set].Add(TermName)
                    End If
                Else
                    ' Default-property terms are never module-qualified.
                    s &= "." & TermName
                    [set].Add(TermName)
                End If
            Next

            Return s
        End Get
    End Property

#End Region

End Class
