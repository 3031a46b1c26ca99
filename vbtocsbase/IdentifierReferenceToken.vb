' Represents a use of an identifier in VB source: it resolves the identifier's dotted terms to
' definitions and renders the text as C#. Each constructor registers the instance in the project's
' IdentifierReferenceTokens list unless it is a type-name token. ResolveIdentifier first rewrites
' Value by expanding a With prefix, dropping the root namespace and renaming built-in types. It
' then resolves the first term through an ordered search, and resolves each later term from the
' term before it. Definition and Type both read through LastTerm, so they stay Nothing until
' resolution succeeds, and ToCSharp, ReferencesDefaultProperty and IsTypeReference depend on that
' state.
Option Strict Off
Option Explicit On

Public Class IdentifierReferenceToken
    Inherits IdentifierToken

    ''' <summary>
    ''' Read only by ToCSharp, which appends ")" to the output when this is set.
    ''' </summary>
    Private m_OutputRightParenAfterToken As Boolean = False

    Public Sub New()
        ' Every constructor registers through AddToIdentifierReferenceTokens after the base
        ' constructor has run, so IsTypeNameToken sees the base-initialized state.
        AddToIdentifierReferenceTokens()
    End Sub

    Public Sub New(ByVal t As Token)
        MyBase.New(t)
        AddToIdentifierReferenceTokens()
    End Sub

    Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal value As String)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, value)
        AddToIdentifierReferenceTokens()
    End Sub

    Public Property OutputRightParenAfterToken() As Boolean
        Get
            Return m_OutputRightParenAfterToken
        End Get
        Set(ByVal value As Boolean)
            m_OutputRightParenAfterToken = value
        End Set
    End Property

    ''' <summary>
    ''' True only when the resolved definition is a default property or a type with one, the token
    ''' is not preceded by New, and it is followed by "(" with at least one token before ")". For
    ''' example, x(0) gives True and x() gives False.
    ''' </summary>
    Public Function ReferencesDefaultProperty() As Boolean

        ' An unresolved reference never counts as a default-property access.
        If IsNothing(Definition) Then Return False
        Dim prevToken As Token = PrevLogicalToken

        If Not IsNothing(prevToken) Then
            ' In New X(...) the parenthesized list holds constructor arguments, not a
            ' default-property index.
            If prevToken.IsNewToken Then
                Return False
            End If
        End If

        If Definition.IsDefaultProperty Or Definition.IsTypeWithDefaultProperty Then

            Dim nextToken As Token = NextLogicalToken
            If IsNothing(nextToken) Then Return False

            If Not nextToken.IsLeftParenToken Then
                Return False
            End If

            nextToken = nextToken.NextLogicalToken

            If IsNothing(nextToken) Then Return False

            ' Empty parentheses carry no index, so there is nothing to pass to a default property.
            If nextToken.IsRightParenToken Then
                Return False
            End If

            Return True

        End If

        Return False

    End Function


    ''' <summary>
    ''' Follows the chain Type, then its IdentifierReferenceToken, then that token's Definition,
    ''' then the definition's logical line, then the ClassLine. It returns False as soon as any link
    ''' is missing or of another kind. Exceptions are handed to HandleException and also yield
    ''' False.
    ''' </summary>
    Private Function ReferencesTypeWithDefaultProperty() As Boolean

        Try

            If IsNothing(Type) Then
                Return False
            End If

            If Not Type.IsIdentifierToken Then
                Return False
            End If

            ' Option Strict Off allows this narrowing assignment; the IsIdentifierToken check just
            ' above makes the runtime conversion succeed.
            Dim typeToken As IdentifierToken = Type

            If Not typeToken.IsIdentifierReferenceToken Then
                Return False
            End If

            Dim typeReference As IdentifierReferenceToken = Type

            Dim typeDefinition As IIdentifierDefinition = typeReference.Definition

            If IsNothing(typeDefinition) Then
                Return False
            End If

            If Not typeDefinition.IsIdentifierToken Then
                Return False
            End If

            Dim t As IdentifierToken = typeDefinition

            Dim line As LogicalLine = t.LogicalLine

            If IsNothing(line) Then
                Return False
            End If

            If Not line.IsClassLine Then
                Return False
            End If

            Dim typeClassLine As ClassLine = line

            Return typeClassLine.IsTypeWithDefaultProperty

        Catch e As System.Exception

            HandleException(e)

        End Try

        Return False

    End Function


    Private Sub AddToIdentifierReferenceTokens()

        Try

            ' Type-name tokens are kept out of the project's reference list, so only value and
            ' member references are collected there.
            If Not IsTypeNameToken() Then
                Project.IdentifierReferenceTokens.Add(Me)
            End If

        Catch e As System.Exception

            HandleException(e)

        End Try

    End Sub

    Public Overrides Function IsIdentifierReferenceToken() As Boolean
        Return True
    End Function

    ''' <summary>
    ''' True when the token follows New, or when it is the last token inside parentheses opened
    ''' right after CType or GetType. In CType(x, Foo), Foo is followed by ")", the matching "("
    ''' follows CType, so the result is True; x is followed by ",", so it gives False.
    ''' </summary>
    Public Overridable Function IsTypeReference() As Boolean

        Try

            Dim prevToken As Token = PrevLogicalToken

            If Not IsNothing(prevToken) Then
                If prevToken.IsNewToken Then
                    Return True
                End If
            End If

            Dim nextToken As Token = NextLogicalToken

            If IsNothing(nextToken) Then Return False

            ' Only the argument directly before the closing paren is considered, which is the type
            ' position in both CType and GetType.
            If nextToken.IsRightParenToken Then

                Dim closingParen As RightParenToken = nextToken

                nextToken = closingParen.MatchingLeftParenToken

                If IsNothing(nextToken) Then Return False

                prevToken = nextToken.PrevLogicalToken

                If prevToken.IsCTypeToken() Or prevToken.IsGetTypeToken Then Return True

            End If

            Return False

        Catch e As System.Exception

            HandleException(e)

        End Try

        Return False

    End Function

    ''' <summary>
    ''' The type is always derived from the resolved definition; values assigned to this property
    ''' are discarded.
    ''' </summary>
    Public Overrides Property Type() As IIdentifierDefinition

        'Returns the resolved type of a variable
        Get

            If IsNothing(Definition) Then Return Nothing

            Return Definition.Type

        End Get
        Set(ByVal Value As IIdentifierDefinition)
        End Set
    End Property

    ''' <summary>
    ''' For a.b.c this is the definition of c, the last term; assignments are discarded.
    ''' </summary>
    Public Property Definition() As IIdentifierDefinition
        Get
            Return LastTerm.Definition
        End Get
        Set(ByVal Value As IIdentifierDefinition)
        End Set
    End Property

    ''' <summary>
    ''' Compares every reference term with every term of the definition. Whenever
    ''' ShouldCorrectSpelling accepts a pair, the reference term takes the definition's spelling, so
    ''' a later definition term can overwrite an earlier correction of the same reference term.
    ''' </summary>
    Private Sub CorrectSpelling()

        Try

            If IsNothing(Definition) Then Exit Sub

            For i As Integer = 0 To Terms.Length - 1
                For j As Integer = 0 To Definition.Terms.Length - 1

                    Dim definitionTerm As Term = Definition.Terms(j)
                    Dim currentTerm As Term = Terms(i)

                    If ShouldCorrectSpelling(definitionTerm.Term, currentTerm.Term) Then
                        currentTerm.Term = definitionTerm.Term
                    End If

                Next
            Next

        Catch e As System.Exception

            HandleException(e)

        End Try

    End Sub

    Public ReadOnly Property IsResolvedIdentifier() As Boolean
        Get
            ' A reference counts as resolved exactly when its last term has a definition.
            If Definition Is Nothing Then Return False
            Return True
        End Get
    End Property

    ''' <summary>
    ''' When the first term matches the project's root namespace (case-insensitive), the leading
    ''' segment is dropped from Value. For example, with root "MyApp", "MyApp.Forms.Main" becomes
    ''' "Forms.Main". A Value with no dot is left unchanged.
    ''' </summary>
    Private Sub RemoveFirstTermIfRootNamespace()

        Try

            If FirstTerm.Term.ToUpper = Project.RootNamespace.ToUpper Then

                Dim pos As Integer = InStr(Value, ".")

                If pos = 0 Then Exit Sub

                Dim newValue As String = Mid(Value, pos + 1)
                Value = newValue

            End If

        Catch e As System.Exception

            HandleException(e)

        End Try

    End Sub

    ''' <summary>
    ''' Renames a leading VB built-in type keyword to its .NET type name and keeps the rest of the
    ''' path. For "Integer.MaxValue" the dot is at position 8, Mid returns ".MaxValue" including the
    ''' dot, and the result is "Int32.MaxValue". Other first terms exit without changes.
    ''' </summary>
    Private Sub ReplaceFirstTermIfBuiltInType()

        Try

            Dim firstTermUpper As String = FirstTerm.Term.ToUpper
            Dim newLetter As String

            If firstTermUpper = "DATE" Then
                newLetter = "DateTime"
            ElseIf firstTermUpper = "LONG" Then
                newLetter = "Int64"
            ElseIf firstTermUpper = "INTEGER" Then
                newLetter = "Int32"
            ElseIf firstTermUpper = "SHORT" Then
                newLetter = "Int16"
            Else
                Exit Sub
            End If

            Dim pos As Integer = InStr(Value, ".")

            If pos = 0 Then
                Value = newLetter
            Else
                Value = newLetter & Mid(Value, pos)
            End If

        Catch e As System.Exception

            HandleException(e)

        End Try

    End Sub

    ''' <summary>
    ''' The rewrites run before resolution and in this order: a leading-dot member gets its With
    ''' prefix first, so the root-namespace and built-in-type checks see the real first segment.
    ''' </summary>
    Public Sub ResolveIdentifier(Optional ByVal tryQualifyingWithImports As Boolean = True)

        Try

            If LogicalLine.IsConditionalIfThenLine Then Exit Sub

            AppendWithPrefix()
            RemoveFirstTermIfRootNamespace()
            ReplaceFirstTermIfBuiltInType()

            ' The first term needs its own search; each later term is resolved relative to the
            ' term before it.
            ResolveFirstTerm(tryQualifyingWithImports)

            ' Without a resolved first term, the later terms have no context to resolve against.
            If Not FirstTerm.IsResolved Then Exit Sub

            Dim identifier As String = Terms.Contents(0).Term

            ' The identifier grows one segment per step, so for System.IO.File it is "System.IO"
            ' at i = 1 and "System.IO.File" at i = 2. Terms already resolved are skipped.
            For i As Integer = 1 To Terms.ContentsCount - 1

                Dim currentTerm As Term = Terms.Contents(i)
                Dim previousTerm As Term = Terms.Contents(i - 1)

                identifier &= "." & currentTerm.Term

                If Not currentTerm.IsResolved Then
                    If previousTerm.IsNamespace Then
                        ResolveTermFromNamespace(currentTerm, identifier, tryQualifyingWithImports)
                    Else
                        ResolveTermFromDefinition(previousTerm, currentTerm, tryQualifyingWithImports)
                    End If
                End If

            Next

        Catch e As System.Exception

            HandleException(e)

        End Try

    End Sub

    ''' <summary>
    ''' Offers the full dotted path to each referenced assembly's ResolveTerm and stops at the first
    ''' success. Null references and references without a loaded Assembly are skipped.
    ''' </summary>
    Private Sub ResolveTermFromNamespace(ByVal unresolvedTerm As Term, ByVal identifier As String, Optional ByVal tryQualifyingWithImports As Boolean = True)

        Try

            For Each reference As AssemblyReference In Project.References.Contents

                If IsNothing(reference) Then Continue For

                If IsNothing(reference.Assembly) Then Continue For

                If reference.Assembly.ResolveTerm(unresolvedTerm, identifier) Then
                    Return
                End If

            Next

            ' The event is raised only on a top-level attempt; the import-qualified retries pass
            ' False and stay silent.
            If tryQualifyingWithImports Then
                VBConverterObject.RaiseConversionEvent(ConversionEventType.CannotResolveTermFromNamespace, unresolvedTerm, identifier, "Cannot Resolve Term From Namespace")
            End If

        Catch e As System.Exception

            HandleException(e)

        End Try

    End Sub

    ''' <summary>
    ''' Looks up the unresolved term first as a member of the previous term's definition, then as a
    ''' member of that definition's Type. This covers form.Text, where form resolves to a variable
    ''' and Text lives on the variable's declared type. The definition's default member, called with
    ''' the term, reports whether the term was resolved.
    ''' </summary>
    Private Sub ResolveTermFromDefinition(ByVal prevTerm As Term, ByVal unresolvedTerm As Term, Optional ByVal tryQualifyingWithImports As Boolean = True)

        Try

            With prevTerm

                If Not IsNothing(prevTerm) Then
                    If Not IsNothing(prevTerm.Definition) Then
                        If Not prevTerm.Definition(unresolvedTerm) Then
                            If Not IsNothing(prevTerm.Definition.Type) Then
                                If prevTerm.Definition.Type(unresolvedTerm) Then
                                    Exit Sub
                                End If
                            End If
                        Else
                            Exit Sub
                        End If
                    End If
                End If

                ' Reached when the previous term, its definition, or both lookups fail; reported
                ' only on top-level attempts.
                If tryQualifyingWithImports Then
                    VBConverterObject.RaiseConversionEvent(ConversionEventType.CannotResolveTermFromDefinition, unresolvedTerm, prevTerm, "Cannot Resolve Term From Definition")
                End If

            End With

        Catch e As System.Exception

            HandleException(e)

        End Try

    End Sub

    ''' <summary>
    ''' Tries sources in a fixed order and stops at the first hit: an empty term after ")",
    ''' True/False, Me/MyClass, MyBase, the enclosing blocks, modules and classes in the containing
    ''' namespaces, project identifiers, references, import-qualified namespaces, and a full retry
    ''' with each import. Because of this order, a name declared in an enclosing block shadows a
    ''' module member of the same name.
    ''' </summary>
    Private Sub ResolveFirstTerm(Optional ByVal tryQualifyingWithImports As Boolean = True)

        Try

            Dim leadingTerm As Term = FirstTerm

            If leadingTerm.IsResolved Then Exit Sub

            Dim firstTermUpper As String = leadingTerm.Term.ToUpper

            ' An empty first term, as when the reference follows a closing paren, takes its
            ' definition from that RightParenToken. Otherwise it is marked CANNOT_RESOLVE.
            If firstTermUpper.Length = 0 Then

                Dim prevToken As Token = leadingTerm.Token.PrevLogicalToken

                If Not IsNothing(prevToken) Then
                    If prevToken.IsRightParenToken Then
                        Dim precedingDefinition As IIdentifierDefinition = DirectCast(prevToken, RightParenToken).Definition
                        If Not IsNothing(precedingDefinition) Then
                            leadingTerm.Definition = precedingDefinition
                            leadingTerm.ResolutionType = ResolutionType.PRECEEDING_EXPRESSION
                            Exit Sub
                        End If

                    End If
                End If

                leadingTerm.ResolutionType = ResolutionType.CANNOT_RESOLVE
                Exit Sub

            End If

            If firstTermUpper = "TRUE" Or firstTermUpper = "FALSE" Then
                ' Boolean literals resolve straight to the framework Boolean type.
                leadingTerm.Definition = New ExternalType(GetType(Boolean))
                leadingTerm.ResolutionType = ResolutionType.BOOLEAN
                Exit Sub
            End If

            If firstTermUpper = "ME" Or firstTermUpper = "MYCLASS" Then

                ' Me and MyClass resolve to the name of the first type line found in
                ' ContainingLines.
                For Each line As LogicalLine In LogicalLine.ContainingLines

                    If line.IsTypeLine Then
                        leadingTerm.Definition = DirectCast(line, TypeLine).Name
                        leadingTerm.ResolutionType = ResolutionType.ME_OR_MYCLASS
                        Exit Sub
                    End If

                Next

            End If

            If firstTermUpper = "MYBASE" Then

                ' MyBase uses the first containing class line that has a superclass. A superclass
                ' declared in the project resolves to its name token; any other superclass
                ' definition is used as is.
                For Each line As LogicalLine In LogicalLine.ContainingLines

                    If line.IsClassLine Then

                        Dim superClassDef As IIdentifierDefinition = DirectCast(line, ClassLine).Superclass

                        If Not IsNothing(superClassDef) Then

                            If superClassDef.IsClassLine Then
                                Dim superClassLine As ClassLine = DirectCast(superClassDef, ClassLine)
                                leadingTerm.Definition = superClassLine.Name
                            Else
                                leadingTerm.Definition = superClassDef
                            End If

                            leadingTerm.ResolutionType = ResolutionType.MYBASE

                            Exit Sub
                        End If
                    End If
                Next

            End If

            ' For each enclosing line, the search checks in order: identifiers declared there, the
            ' block's own name, its arguments and, for classes, the superclass chain.
            For Each containingLine As LogicalLine In Me.LogicalLine.ContainingLines

                ' Every containing line is assumed to be an AggregateLogicalLine; its default
                ' member reports whether it resolved the term.
                If DirectCast(containingLine, AggregateLogicalLine).Identifiers(leadingTerm) Then
                    leadingTerm.ResolutionType = ResolutionType.CONTAINING_IDENTIFIER
                    Exit Sub
                End If

                If Not containingLine.IsNamedAggregateLogicalLine Then Continue For

                Dim namedAggregateLogicalLine As NamedAggregrateLogicalLine = containingLine

                If UCase(namedAggregateLogicalLine.Name.Value) = firstTermUpper Then
                    ' A type-name token accepts a matching block name only if that name is itself
                    ' a type name. Unlike the other branch, this branch does not stop the search.
                    If Me.IsTypeNameToken() Then
                        If namedAggregateLogicalLine.Name.IsTypeNameToken() Then
                            leadingTerm.Definition = namedAggregateLogicalLine.Name
                            leadingTerm.ResolutionType = ResolutionType.CONTAINING_NAME
                        End If
                    Else
                        If leadingTerm.CanAssignDefinition(namedAggregateLogicalLine.Name) Then
                            leadingTerm.Definition = namedAggregateLogicalLine.Name
                            leadingTerm.ResolutionType = ResolutionType.CONTAINING_NAME
                            Exit Sub
                        End If
                    End If
                End If

                ' Me, MyBase and MyClass can reach this point when no type or class line matched,
                ' and they are kept from matching an argument.
                If firstTermUpper <> "ME" And firstTermUpper <> "MYBASE" And firstTermUpper <> "MYCLASS" Then
                    For Each argument As ArgumentDefinition In namedAggregateLogicalLine.Arguments.Contents
                        If IdentifierMatch(argument.Name.Value, firstTermUpper) Then
                            If leadingTerm.CanAssignDefinition(argument.Name) Then
                                leadingTerm.Definition = argument.Name
                                leadingTerm.ResolutionType = ResolutionType.ARGUMENT
                                Exit Sub
                            End If
                        End If
                    Next
                End If

                ' Only class lines have a superclass chain to search.
                If Not containingLine.IsClassLine Then Continue For

                Dim containingClassLine As ClassLine = containingLine

                Dim superClass As IClassDefinition = containingClassLine.Superclass

                ' Walks up the inheritance chain until Superclass is Nothing, asking each ancestor
                ' whether it defines the term.
                Do
                    If IsNothing(superClass) Then Exit Do
                    If DirectCast(superClass, IIdentifierDefinition)(leadingTerm) Then Exit Sub
                    superClass = superClass.Superclass
                Loop

            Next

            ' Module members are visible without qualification, so each module in the containing
            ' namespaces gets a chance to resolve the term.
            For Each containingNamespace As NamespaceLineCollection In LogicalLine.ContainingNamespaces

                If IsNothing(containingNamespace) Then Continue For

                For Each moduleDefinition As ModuleLine In containingNamespace.Modules.Contents

                    If moduleDefinition.ResolveTerm(leadingTerm) Then
                        leadingTerm.ResolutionType = ResolutionType.MODULE_IDENTIFIER
                        Exit Sub
                    End If

                Next
            Next

            For Each containingNamespace As NamespaceLineCollection In LogicalLine.ContainingNamespaces

                If IsNothing(containingNamespace) Then Continue For

                ' The Classes collection is keyed by the uppercased name; on a match the term may
                ' also be respelled to match the declared class name.
                If containingNamespace.Classes.Contains(firstTermUpper) Then

                    Dim name As AggregateNameToken = DirectCast(containingNamespace.Classes.Item(firstTermUpper), ClassLine).Name

                    If leadingTerm.CanAssignDefinition(name) Then
                        leadingTerm.Definition = name
                        leadingTerm.ResolutionType = ResolutionType.CONTAINING_NAMESPACE_CLASS
                        If ShouldCorrectSpelling(name.Value, firstTermUpper) Then
                            leadingTerm.Term = name.Value
                        End If
                        Exit Sub
                    End If
                End If

            Next

            ' Project-wide identifiers under the root namespace are searched next, then the
            ' referenced assemblies.
            If Project.Identifiers(leadingTerm, Project.RootNamespace) Then
                Exit Sub
            End If

            If Project.References(leadingTerm) Then
                Exit Sub
            End If

            ' Prepends each import to the term and looks for that namespace in the referenced
            ' assemblies. With import "System" and term "IO", the key "SYSTEM.IO" matches, and the
            ' terms are rebuilt as namespace terms. The firstTermUpper variable is reused here for
            ' the mixed-case key and is uppercased at lookup.
            For Each importDefinition As String In File.AllImportDefinitions

                firstTermUpper = importDefinition & "." & leadingTerm.Term

                For Each reference As AssemblyReference In Project.References.Contents

                    If IsNothing(reference) Then Continue For
                    If IsNothing(reference.Assembly) Then Continue For
                    If IsNothing(reference.Assembly.Namespaces) Then Continue For

                    If reference.Assembly.Namespaces.ContainsKey(firstTermUpper.ToUpper) Then
                        AddPreceedingNamespace(reference.Assembly.Namespaces(firstTermUpper.ToUpper).ToString())
                        leadingTerm.ResolutionType = ResolutionType.EXTERNAL_ASSEMBLY_NAMESPACE
                        leadingTerm.IsNamespace = True
                        Exit Sub
                    End If
                Next
            Next

            ' Retries the whole reference with each import prefix, for example
            ' "System.Text.StringBuilder" for "StringBuilder". Passing False blocks further import
            ' qualification and suppresses events, so the recursion is one level deep. A
            ' successful prefix is kept; otherwise Value is restored.
            If tryQualifyingWithImports Then
                Dim originalValue As String = Me.Value
                For Each importDefinition As String In File.AllImportDefinitions
                    Me.Value = importDefinition & "." & originalValue
                    ResolveIdentifier(False)
                    If Not IsNothing(Definition) Then
                        Exit Sub
                    End If
                Next
                Me.Value = originalValue
            End If

            ' Last attempt: project identifiers without a namespace restriction.
            If leadingTerm.Token.Project.Identifiers(leadingTerm) Then Exit Sub

            If tryQualifyingWithImports Then
                VBConverterObject.RaiseConversionEvent(ConversionEventType.CannotResolveFirstTerm, leadingTerm, Nothing, "First Term " & leadingTerm.Term & " Not Resolved")
            End If

        Catch e As System.Exception

            HandleException(e)

        End Try

    End Sub

    ''' <summary>
    ''' Replaces the first term with one namespace term per dotted segment. Given "System.IO" and
    ''' terms [IO, File], the result is [System, IO, File], because term 0 is dropped and terms from
    ''' index 1 on are appended.
    ''' </summary>
    Public Sub AddPreceedingNamespace(ByVal namespaceString As String)

        Try

            Dim splitNamespaceString() As String = Split(namespaceString, ".")
            Dim newTerms As New TermCollection

            For i As Integer = 0 To UBound(splitNamespaceString)
                Dim namespaceTerm As New Term(splitNamespaceString(i), Me)
                namespaceTerm.IsNamespace = True
                namespaceTerm.ResolutionType = ResolutionType.EXTERNAL_ASSEMBLY_NAMESPACE
                newTerms.Add(namespaceTerm)
            Next

            For i As Integer = 1 To Terms.ContentsCount - 1
                newTerms.Add(Terms(i))
            Next

            Terms = newTerms

        Catch e As System.Exception

            HandleException(e)

        End Try

    End Sub

    ''' <summary>
    ''' Gives a member access that starts with "." the text of its enclosing With expressions. Each
    ''' later With line in ContainingLines is placed in front of the prefix, so prefixes "b" then
    ''' "a" produce "a.b", and ".c" becomes "a.b.c".
    ''' </summary>
    Private Sub AppendWithPrefix()

        Try

            Dim prefix As String = ""

            ' Only values starting with "." go further; an empty Value also passes this check.
            If Value.Length > 0 AndAlso Left(Value, 1) <> "." Then Exit Sub

            Dim prevToken As Token = PrevLogicalToken
            ' After a token ending in ")", as in GetItem(1).Name, the dot continues that
            ' expression rather than a With block.
            If Not IsNothing(prevToken) AndAlso (prevToken.Value.Length > 0 AndAlso Right(prevToken.Value, 1) = ")") Then Exit Sub

            For Each line As LogicalLine In LogicalLine.ContainingLines

                If line.IsWithLine Then
                    If prefix = "" Then
                        prefix = DirectCast(line, WithLine).Expression.AsPrefix
                    Else
                        prefix = DirectCast(line, WithLine).Expression.AsPrefix & "." & prefix
                    End If
                End If

            Next

            Value = prefix & Value

        Catch e As System.Exception

            HandleException(e)

        End Try

    End Sub

    Private Sub ResolveMyBaseIdentifier()

        Try

            Dim parent As AggregateLogicalLine = LogicalLine.Parent

            Do
                If parent.IsClassLine Then Exit Do
                parent = parent.Parent
                If IsNothing(parent) Then Exit Do
            Loop

        Catch e As System.Exception

            HandleException(e)

        End Try

    End Sub

    ''' <summary>
    ''' Counts the arguments in the parentheses right after the token: commas at depth 1, plus one
    ''' at the closing paren. For f(a, g(b, c)) the comma inside g is at depth 2 and is ignored, so
    ''' the result is 2. No parentheses or empty parentheses give 0.
    ''' </summary>
    Public Function NumberOfArguments() As Integer

        Dim numArguments As Integer = 0

        Try

            Dim currentToken As Token = NextLogicalToken

            If IsNothing(currentToken) Then Return 0
            If Not currentToken.IsLeftParenToken Then Return 0

            currentToken = currentToken.NextLogicalToken

            If IsNothing(currentToken) Then Return 0
            If currentToken.IsRightParenToken Then Return 0

            Dim parenCount As Integer = 1

            ' The scan starts on the first token inside the parentheses with parenCount already 1.
            ' If the tokens run out before the parens balance, only the commas counted so far are
            ' returned.
            Do While Not IsNothing(currentToken)

                If currentToken.IsLeftParenToken Then
                    parenCount += 1
                End If

                If currentToken.IsRightParenToken Then
                    parenCount -= 1
                    If parenCount = 0 Then
                        numArguments += 1
                        Return numArguments
                    End If
                End If

                If currentToken.IsCommaToken And parenCount = 1 Then
                    numArguments += 1
                End If

                currentToken = currentToken.NextLogicalToken

            Loop
            Return numArguments

        Catch e As System.Exception

            HandleException(e)
            Return numArguments

        End Try

    End Function

    ''' <summary>
    ''' Builds the C# text from the base rendering in this order: reserved-word escaping, mapping
    ''' the property-setter parameter, marking array parens, stripping a trailing "()" and appending
    ''' the pending ")".
    ''' </summary>
    Public Overrides ReadOnly Property ToCSharp() As String
        Get

            Dim str As String = MyBase.ToCSharp

            ' A non-type name that IsCSharpReserveWord accepts gets C#'s verbatim "@" prefix so it
            ' can still be used as an identifier.
            If Not IsTypeNameToken() And IsCSharpReserveWord(str) Then str = "@" & str

            Dim setLine As PropertySetLine = LogicalLine.ContainingPropertySetLine
            Dim variableName As String

            If Not IsNothing(setLine) Then

                ' A Set with no declared parameter name is matched against the VB default name
                ' "Value".
                If IsNothing(setLine.VariableName) Then
                    variableName = "Value"
                Else
                    variableName = setLine.VariableName.Value
                End If

                ' VB compares names case-insensitively, and the C# setter parameter is always
                ' "value". This early return skips the array marking and the trailing-paren
                ' handling below.
                If str.ToUpper = variableName.ToUpper Then
                    Return "value"
                End If

            End If

            If Not IsNothing(Definition) Then
                If Definition.IsArray Then
                    Dim nextToken As Token = NextLogicalToken
                    If Not IsNothing(nextToken) Then
                        If nextToken.IsLeftParenToken Then
                            ' Flags both the left paren and its matching right paren as array
                            ' access when the definition is an array.
                            DirectCast(nextToken, LeftParenToken).ForArray = True
                            DirectCast(nextToken, LeftParenToken).MatchingRightParenToken.ForArray = True
                        End If
                    End If
                End If
            End If

            ' Text ending in "()" loses those characters when a "(" token follows, so "arr()"
            ' followed by "(" renders as "arr".
            If str.Length > 2 AndAlso Right(str, 2) = "()" AndAlso Not IsNothing(NextLogicalToken) AndAlso NextLogicalToken.IsLeftParenToken Then
                str = Left(str, str.Length - 2)
            End If

            If OutputRightParenAfterToken Then
                str &= ")"
            End If

            Return str

        End Get
    End Property

End Class
