''' <summary>
''' A Term represent the base class of all references to identifiers.
''' A term may be the first term of the identifier(e.g., parm in parm.wert)
''' or just one of the terms. Origianlly, the token's prefixes and qualifiers
''' were strings that had to be parsed to create the
''' effect of the reference in different contexts. I planned originally to 
''' clumsily make a parser to handle that, but it's easier to write a program
''' that goes off handling the terms. So each term is separate and independent
''' from anyother Term, it only knows how to resolve and write itself out in
''' the appropriate context. Originally, about to be implemented, therre were
''' four separate code generation so that long identifiers (possible in VB)
''' could be resolved correctly. There is no reason why each term cannot write
''' itself out in the correct context (namespace, qualified, etc.).  Separately,
''' the generation of declarations is always a known declaration (never
''' an 'overriding-rules' type thing as in references). This allows another
''' and more specialized class: a term derivation to handle declarations.
''' </summary>
Public Class Term
    Inherits VBConverterObject


#Region "Member Variables For Terms"

    Private m_Term As String
    Private m_TermRenamed As String

    '
    'Each term is a reference to a definition via a pointer which is retrieved
    'via the resolution process. This pointer and the process that generates it are
    'the heart of the conversion process.
    '
    Private m_Definition As IIdentifierDefinition
    Private m_ResolutionType As ResolutionType

    Private m_Token As IdentifierToken     'Link to summ widget, every term has one (in the terminal). 
    Private m_IsNamespace As Boolean       'Annotation by propagation up the language definition
#End Region

#Region "Class Constucctor"

    '
    'Note that no initialization code is in the definition below
    'so initialization modules can populate the dictionary without
    'dependencies on the implementation of the initialization code
    '
    Public Sub New()
        ' New terms start unresolved, not marked as namespaces, and not renamed.
        ResolutionType = ResolutionType.UNRESOLVED
        IsNamespace = False
        TermRenamed = ""
    End Sub

    Public Sub New(ByVal termString As String, ByVal token As IdentifierToken)
        Me.New()

        ' Surrounding whitespace is trimmed; termString must not be Nothing.
        Term = termString.Trim
        Me.Token = token
        TermRenamed = ""
    End Sub

#End Region

#Region "Class Methods"

    Public Sub RenameTerm()
        ' Built from the current Term value. Once set, ToCSharp emits it in place of both Term
        ' and any keyword mapping.
        TermRenamed = Term & "_Renamed"
    End Sub

#End Region

#Region "Class properties"

    Public Property IsNamespace() As Boolean
        Set(ByVal Value As Boolean)
            m_IsNamespace = Value
        End Set
        Get
            Return m_IsNamespace
        End Get
    End Property

    ' This is annotation of the single backpointer term to token
    ' All terms also have this value through term inheritance
    '
    ' This really could be part of the extension to TokenCollection (see TokenCollection notes)
    Public Property Token() As IdentifierToken
        Set(ByVal Value As IdentifierToken)
            m_Token = Value
        End Set
        Get
            Return m_Token
        End Get
    End Property

    Public Property Definition() As IIdentifierDefinition
        Set(ByVal Value As IIdentifierDefinition)
            ' Once a term is resolved, it will point to an identifier definition 
            ' And the identifier definition will contain a back link to 
            ' the term terminating that definition's reference that resolved
            ' to a reference to it. Since Id Def is an Id Def by inheritance, each
            ' Id Def derived from a reference terminator points by the latter's 
            ' inheritence from IdDef to the affected Term.

            'When the properties are turned to set and get values,
            'active code to handle the resetting of Id Def References
            'can be implemented here. In other words, this relationship 
            'is not a set and forget about it relationship, it has to be 
            'implemented when the objects reroot themselves, as they do
            'in a conversion by implementing conversion code relating to 
            'each 

            'Note that the definition property springs from the term property

            m_Definition = Value

            ' Value must not be Nothing, since its References and Terms are used directly.
            m_Definition.References.Add(Me)

            ' Requires the definition to have at least one term. A rename on that last term is
            ' copied to this reference so both print the same name.
            Dim LastTerm As Term = CType(Value.Terms.Last, Term)

            If LastTerm.IsTermRenamed Then
                TermRenamed = LastTerm.TermRenamed
            End If

            'Change the name of the term to that in the current IIdentifierDefinition
            'It may be different.  We change the name to show the definition
            'precedence rules
            For Each Term As Term In Value.Terms.Contents
                ' VB names ignore case but C# names do not, so the reference takes the
                ' definition's spelling. Example: a reference "myvar" to a definition term
                ' "MyVar" becomes "MyVar". Only the first such match is used.
                If Term.Term.ToUpper = Me.Term.ToUpper And Term.Term <> Me.Term Then
                    Me.Term = Term.Term
                    Exit For
                End If
            Next
        End Set
        Get
            Return m_Definition
        End Get
    End Property

    ''' <summary>
    ''' 
    ''' Perhaps renaming for a detatched label
    ''' Old logic that would net an identifier
    ''' change every instance of an identifier
    ''' (this was pre-configuration manager, so 
    ''' it's no longer very useful).  I'm pretty sure
    ''' the output generator doesn't write these
    ''' 
    ''' </summary>
    Public Function IsTermRenamed() As Boolean
        ' Any non-empty TermRenamed counts as renamed.
        If TermRenamed = "" Then
            Return False
        Else
            Return True
        End If
    End Function

    Public Property ResolutionType() As ResolutionType
        Set(ByVal Value As ResolutionType)
            m_ResolutionType = Value
        End Set
        Get
            Return m_ResolutionType
        End Get
    End Property

    Public Property Term() As String
        Set(ByVal Value As String)
            m_Term = Value
        End Set
        Get
            Return m_Term
        End Get
    End Property

    Public Property TermRenamed() As String
        Set(ByVal Value As String)
            m_TermRenamed = Value
        End Set
        Get
            Return m_TermRenamed
        End Get
    End Property

    ''' <summary>
    ''' Note that because Module Level Formats strip comments from lines
    ''' an unresolved identifier that is part of a comment may unsuccessfully
    ''' look upwards
    ''' </summary>
    Public ReadOnly Property IsResolved() As Boolean
        Get
            ' Every ResolutionType other than UNRESOLVED counts as resolved.
            If ResolutionType = ResolutionType.UNRESOLVED Then
                Return False
            Else
                Return True
            End If
        End Get
    End Property

    Public Function Description() As String
        Dim def As String

        If IsNothing(Definition) Then
            If IsNamespace Then
                def = "(namespace)"
            Else
                def = "(nothing)"
            End If
        Else
            def = Definition.Description & Microsoft.VisualBasic.vbTab & ResolutionType.ToString
        End If

        ' Tab-separated: token description, term, then the definition's description and
        ' resolution type, or a marker when there is no definition. Token must be set.
        Return Token.Description & Microsoft.VisualBasic.vbTab & Term & Microsoft.VisualBasic.vbTab & def
    End Function

#End Region

    ''' <summary>
    ''' When you get a term's VB.NET term, you will
    ''' be sent the not and not-renamed term (so that you may rename).
    ''' However, for language translation we wnat to handle,
    ''' for instance, VB data types versus .NET data types, so we must do this here. As this is data type specific
    ''' we will keep this data type specific tranaslation in this module
    ''' </summary>
    ''' <returns>The properly formatted term in C#</returns>
    Default Public ReadOnly Property ToCSharp(ByVal IsFirstTerm As Boolean) As String
        Get
            If IsNothing(Term) Then Return ""

            Dim s As String
            Dim lastToken As Token

            ' Keywords and VB type names are mapped only for the first term of a reference. A
            ' defining token keeps its name as written, and later parts such as the Date in
            ' x.Date are left alone. Example: "Me.Count" becomes "this.Count", and "Integer"
            ' (already "Int32" from TermCollection) becomes "int".
            If IsFirstTerm And Not Token.IsDefiningIdentifierToken Then
                Select Case Term.ToUpper
                    Case "ME"
                        s = "this"
                    Case "MYBASE"
                        s = "base"
                    Case "MYCLASS"
                        s = "this"  ''because we don't convert modules to static classes
                    Case "BYTE"
                        s = "byte"
                    Case "DATE"
                        s = "DateTime"
                    Case "DATETIME"
                        s = "DateTime"
                    Case "DECIMAL"
                        s = "decimal"
                    Case "DOUBLE"
                        s = "double"
                    Case "SINGLE"
                        s = "float"
                    Case "INTEGER"
                        s = "int"
                    Case "INT64"
                        s = "long"
                    Case "INT32"
                        s = "int"
                    Case "INT16"
                        s = "short"
                    Case "CHAR"
                        s = "char"
                    Case "LONG"
                        s = "long"
                    Case "OBJECT"
                        s = "object"
                    Case "STRING"
                        s = "string"
                    Case "BOOLEAN"
                        s = "bool"
                    Case "FALSE"
                        s = "false"
                    Case "TRUE"
                        s = "true"
                    Case Else
                        s = Term
                End Select
            Else
                s = Term
            End If

            ' A rename overrides both the original text and any keyword mapping.
            If TermRenamed <> "" Then
                s = TermRenamed
            End If

            If Not IsNothing(Definition) Then
                lastToken = Me.Token.PrevLogicalToken

                ' A term whose definition is a method gets "()" so the C# is a call. Directly
                ' after AddressOf the bare name is kept as the method group for a delegate.
                ' Example: a method Refresh becomes "Refresh()", but "AddressOf Refresh" keeps
                ' "Refresh".
                If IsNothing(lastToken) OrElse Not lastToken.IsAddressOfToken Then
                    If Definition.IsMethod Then
                        s &= "()"
                    End If
                End If
            End If

            Return s
        End Get
    End Property

#Region "Some convenience functions"

    Public Function IsLastTerm() As Boolean
        ' Compares by reference against the token's last term, not by text.
        If Me Is Token.LastTerm Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' True if the definition of this term is a default property
    ''' </summary>
    Public Function ReferencesDefaultProperty() As Boolean
        ' An unresolved term is never treated as a default property.
        If IsNothing(Definition) Then Return False
        If Definition.IsDefaultProperty Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Function checks for phantom duplicates (those
    ''' with and enclosing set of brackets.  Phantoms
    ''' should be checked only if the identifier is a variable.
    ''' 
    ''' </summary>
    Public Function CanAssignDefinition(ByVal d As IIdentifierDefinition) As Boolean
        ' Identifiers with more than one term accept any definition; the bracket rules below
        ' apply only to single-term identifiers.
        If Token.Terms.ContentsCount > 1 Then Return True

        ' Now, we have only bracket expressions in the token terms of length 1.
        ' Classes also must be enclosed in brackets (local copy hides class definition).
        ' Restrict the bracket restriction to variables
        Dim t As Token = Token

        ' In a type reference only a type definition is accepted, and in any other identifier
        ' reference only a non-type definition. Tokens that are not identifier references
        ' accept anything.
        If t.IsIdentifierReferenceToken Then
            Dim irt As IdentifierReferenceToken = CType(t, IdentifierReferenceToken)
            If irt.IsTypeReference Then
                'Variable NamedVariable() NamedType
                '                    ^Can definitely assign a type
                '                        ^ so definition can be a class
                ' 
                ' Anything else, therefore, cannot be enclosed in brackets
                ' Note that a VariableDeclarationToken is also an IdentifierReferenceToken, so
                ' we need to check for a type reference

                If d.IsTypeDefinition Then
                    Return True
                Else
                    Return False
                End If
            Else
                ' This is an expression.  Only an instance variable
                ' can be enclosed by (bracketed) but only a definingtoken
                ' Incidentally, I am guessing that bracketed class names are
                ' intended so that actual identifiers can coexist with keywords
                If d.IsTypeDefinition Then
                    Return False
                Else
                    Return True
                End If
            End If
        Else
            Return True
        End If
    End Function

#End Region

End Class
