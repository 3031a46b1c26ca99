''' <summary>
''' Abstract base for name tokens. Setting Value splits the text into Terms, and Name, FirstTerm,
''' LastTerm, IsQualifiedName and ToCSharp all read from those Terms. ResolveTerm looks up a term
''' for this name in one of two ways. Variable, type and aggregate names hand the lookup to their
''' definition or type. Otherwise it walks the enclosing aggregate lines from the innermost outward
''' and checks their identifiers, container names, arguments and superclasses. Qualified and module
''' names are built from the owning LogicalLine. IdentifierReferenceTokenCollection stores tokens
''' keyed by Id and keeps one token per Id.
''' </summary>
Public MustInherit Class IdentifierToken
    Inherits ValueToken
    Implements IIdentifierDefinition

    Public Sub New()
        MyBase.new()
    End Sub

    Public Sub New(ByVal t As Token)
        MyBase.new(t)

        ' Assigning through the overridden Value setter makes sure Terms is rebuilt from the
        ' copied token's text.
        Value = t.Value
    End Sub

    Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal value As String)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, value)
    End Sub

    Public Sub New(ByVal s As String)
        MyBase.New(s)
    End Sub

    ''' <summary>
    ''' Returns the line's own argument list only when this token sits on a named aggregate line.
    ''' Otherwise each call returns a new, empty collection, so anything added to it is not kept.
    ''' </summary>
    Public ReadOnly Property Arguments() As ArgumentDefinitionCollection Implements IIdentifierDefinition.Arguments
        Get
            If LogicalLine.IsNamedAggregateLogicalLine() Then
                Arguments = CType(LogicalLine, NamedAggregrateLogicalLine).Arguments
            Else
                Arguments = New ArgumentDefinitionCollection()
            End If
        End Get
    End Property

    Dim m_references As TermCollection
    ''' <summary>
    ''' The getter creates an empty collection when none exists, so it never returns Nothing, even
    ''' after Nothing has been assigned.
    ''' </summary>
    Public Property References() As TermCollection Implements IIdentifierDefinition.References
        Get
            If IsNothing(m_references) Then
                m_references = New TermCollection()
            End If

            Return m_References
        End Get
        Set(ByVal Value As TermCollection)
            m_References = Value
        End Set
    End Property

    Public Overrides Property Id() As Integer Implements IIdentifierDefinition.Id
        Get
            Return MyBase.Id
        End Get
        Set(ByVal Value As Integer)
            MyBase.Id = Value
        End Set
    End Property

    Public Overridable Function IsTypeDefinition() As Boolean Implements IIdentifierDefinition.IsTypeDefinition
        IsTypeDefinition = False
    End Function

    ''' <summary>
    ''' True only for a PropertyNameToken whose PropertyLine carries the Default modifier. Every
    ''' other token kind gives False.
    ''' </summary>
    Public Function IsDefaultProperty() As Boolean Implements IIdentifierDefinition.IsDefaultProperty
        With Me
            If .IsPropertyNameToken() Then
                If CType(CType(Me, PropertyNameToken).LogicalLine, PropertyLine).Modifiers.IsDefault Then
                    Return True
                End If
            End If
        End With

        Return False
    End Function

    ''' <summary>
    ''' Delegates to the resolved Definition of an IdentifierReferenceToken. Gives False for any
    ''' other token kind and for a reference that has no Definition yet.
    ''' </summary>
    Public Function IsTypeWithDefaultProperty() As Boolean Implements IIdentifierDefinition.IsTypeWithDefaultProperty
        With Me
            If .IsIdentifierReferenceToken() Then
                If Not IsNothing(CType(Me, IdentifierReferenceToken).Definition) Then
                    If CType(Me, IdentifierReferenceToken).Definition.IsTypeWithDefaultProperty() Then
                        Return True
                    End If
                End If
            End If
        End With

        Return False
    End Function

    Public Function FirstTerm() As Term
        Return CType(Terms.First, Term)
    End Function

    Public Function LastTerm() As Term
        Return CType(Terms.Last, Term)
    End Function

    Public Overrides Property Value() As String
        Get
            Return MyBase.Value
        End Get
        Set(ByVal Value As String)
            ' Every assignment replaces Terms with a new collection split from the new value, so
            ' earlier Term objects, and any state they hold, are dropped.
            MyBase.Value = Value
            Terms = New TermCollection(m_Value, Me)
        End Set
    End Property

    Public Overrides Function IsClassNameToken() As Boolean Implements IIdentifierDefinition.IsClassNameToken
        Return MyBase.IsClassNameToken()
    End Function

    ''' <summary>
    ''' Joins the Term text from startingTerm to endingTerm with dots, and -1 means through the last
    ''' term. For example, with terms A, B, C, Name(1) gives "B.C" and Name(0, 1) gives "A.B". If
    ''' startingTerm is past endingTerm, the result is "".
    ''' </summary>
    Public ReadOnly Property Name(Optional ByVal startingTerm As Integer = 0, Optional ByVal endingTerm As Integer = -1) As String
        Get
            Dim i As Integer

            If endingTerm = -1 Then
                endingTerm = Terms.Ubound
            End If

            Name = ""

            For i = startingTerm To endingTerm
                If i = startingTerm Then
                    Name = CType(Terms(i), Term).Term
                Else
                    Name = Name & "." & CType(Terms(i), Term).Term
                End If
            Next i
        End Get
    End Property

    Public ReadOnly Property IsWithMemberToken() As Boolean
        Get
            ' An empty first term means the text begins with a dot, as in a ".Member" reference
            ' inside a With block. Otherwise the property returns its default of False.
            If CType(Terms(0), Term).Term = "" Then Return True
        End Get
    End Property

    Public ReadOnly Property WithQualifiedName() As String
        Get
            Dim containingLine As LogicalLine

            ' ContainingLines runs from the innermost line outward, so the nearest With wins. Its
            ' expression's first token value is put in front of this token's text. For example,
            ' "obj" and ".Name" give "obj.Name". Outside any With block the result is "".
            For Each containingLine In LogicalLine.ContainingLines
                If containingLine.IsWithLine Then
                    Return CType(CType(containingLine, WithLine).Expression.Contents(0), Token).Value & Value
                End If
            Next containingLine

            Return ""
        End Get
    End Property

    Public ReadOnly Property FullyQualifiedName() As String
        Get
            If LogicalLine.FullyQualifiedName <> "" Then

                ' On a named aggregate line the line's own qualified name is returned unchanged.
                ' On other lines Value is appended, so a line name of "NS.Mod1" and a Value of "x"
                ' give "NS.Mod1.x".
                If LogicalLine.IsNamedAggregateLogicalLine Then
                    Return LogicalLine.FullyQualifiedName
                Else
                    Return LogicalLine.FullyQualifiedName & "." & Value
                End If
            Else
                Return Value
            End If
        End Get
    End Property

    Public ReadOnly Property FullyQualifiedNameWithoutModule() As String
        Get
            ' Same rules as FullyQualifiedName, but built from the line's name that leaves out
            ' modules.
            If LogicalLine.FullyQualifiedNameWithoutModule <> "" Then
                If LogicalLine.IsNamedAggregateLogicalLine Then
                    Return LogicalLine.FullyQualifiedNameWithoutModule
                Else
                    Return LogicalLine.FullyQualifiedNameWithoutModule & "." & Value
                End If
            Else
                Return Value
            End If
        End Get
    End Property

    Dim m_Terms As TermCollection
    Public Property Terms() As TermCollection Implements IIdentifierDefinition.Terms
        Get
            Return m_Terms
        End Get
        Set(ByVal Value As TermCollection)
            m_Terms = Value
        End Set
    End Property

    Dim m_memberInfo As Reflection.MemberInfo
    Public Property MemberInfo() As Reflection.MemberInfo
        Get
            Return m_memberInfo
        End Get
        Set(ByVal Value As Reflection.MemberInfo)
            m_memberInfo = Value
        End Set
    End Property

    Public Overrides Function IsIdentifierToken() As Boolean
        IsIdentifierToken = True
    End Function

    ''' <summary>
    ''' True when there is more than one term: "System.IO" has an upper bound of 1, while "x" has 0.
    ''' When Terms is Nothing the result is False.
    ''' </summary>
    Public ReadOnly Property IsQualifiedName() As Boolean
        Get
            If IsNothing(Terms) Then Return False
            If Terms.Ubound > 0 Then Return True
        End Get
    End Property

    Public Overrides ReadOnly Property ToCSharp() As String
        Get
            Return Terms.ToCSharp
        End Get
    End Property


    ''' <summary>
    ''' The base version knows no type and ignores assignments. IsArray and the variable and
    ''' aggregate branches of ResolveTerm get a real answer only from subclasses that override this.
    ''' </summary>
    Public Overridable Overloads Property Type() As IIdentifierDefinition Implements IIdentifierDefinition.Type
        Get
            Return Nothing
        End Get
        Set(ByVal Value As IIdentifierDefinition)
        End Set
    End Property

    Public Overrides Function IsVariableNameToken() As Boolean Implements IIdentifierDefinition.IsVariableNameToken
        Return MyBase.IsVariableNameToken()
    End Function

    Public ReadOnly Property ModuleName() As String Implements IIdentifierDefinition.ModuleName
        Get
            Dim containingLine As LogicalLine

            ' search through parents to build the names of the containing modules
            ModuleName = ""
            ' The lines come innermost first, and each module name is put in front of the result.
            ' So module B inside module A gives "A.B". Outside any module the result is "".
            For Each containingLine In LogicalLine.ContainingLines
                If containingLine.IsModuleLine() Then
                    If ModuleName = "" Then
                        ModuleName = CType(containingLine, ModuleLine).Name.Value
                    Else
                        ModuleName = CType(containingLine, ModuleLine).Name.Value & "." & ModuleName
                    End If
                End If
            Next containingLine
        End Get
    End Property

    Public Function IsMethod() As Boolean Implements IIdentifierDefinition.IsMethod
        Return IsMethodNameToken()
    End Function

    Public Overrides Function IsRoutineNameToken() As Boolean Implements IIdentifierDefinition.IsRoutineNameToken
        IsRoutineNameToken = MyBase.IsRoutineNameToken()
    End Function

    Public Overridable ReadOnly Property IsArray() As Boolean Implements IIdentifierDefinition.IsArray
        Get
            ' A type named exactly "ArrayList" counts as an array. Any other type is asked in
            ' turn, so the check follows a chain of types until one answers or the type is
            ' Nothing.
            Dim tType As IIdentifierDefinition

            ' we are an array if the symbol we represent holds an array
            tType = Type

            If IsNothing(tType) Then Return False

            If tType.IsIdentifierToken AndAlso CType(tType, IdentifierToken).Value = "ArrayList" Then Return True

            Return tType.IsArray
        End Get
    End Property

    Public Overloads Overridable ReadOnly Property ResolveTerm(ByVal term As Term, Optional ByVal identifier As String = "") As Boolean Implements IIdentifierDefinition.ResolveTerm
        Get
            Dim an As ArgumentDefinition
            Dim upperTerm As String
            Dim ll As LogicalLine
            Dim ln As NamedAggregrateLogicalLine
            Dim lineList As Collections.ArrayList
            Dim vcnt As VariableConstantNameToken
            Dim tnt As TypeNameToken
            Dim antt As AggregateNameToken
            Dim pd As IIdentifierDefinition
            Dim pc As IClassDefinition

            ' Identifiers are compared in upper case, which matches Visual Basic's
            ' case-insensitive names.
            upperTerm = term.Term.ToUpper()

            If IsVariableConstantNameToken() Then
                vcnt = CType(Me, VariableConstantNameToken)

                If IsNothing(vcnt.Definition) Then Return False
                If IsNothing(vcnt.Definition.Type) Then Return False

                ' A variable or constant resolves through its declared type, so a member term is
                ' looked up on that type. It fails when there is no definition or no type.
                Return vcnt.Definition.Type(term, identifier)
            End If

            If IsTypeNameToken() Then
                tnt = CType(Me, TypeNameToken)

                If IsNothing(tnt.Definition) Then Return False

                Return tnt.Definition(term, identifier)
            End If

            ' Tries the aggregate type's own type first. If that is absent, the type itself is
            ' indexed with the term. If neither applies, or the index misses, the search falls
            ' through to the enclosing scopes.
            If IsAggregateNameToken AndAlso Not IsNothing(CType(Me, AggregateNameToken).Type) Then
                antt = CType(Me, AggregateNameToken)
                pd = antt.Type

                If Not IsNothing(pd.Type) Then Return pd.Type(term, identifier)

                ' it might be a reference to a type parameter
                If pd(term, identifier) Then Return True
            End If

            ' The token's own line goes first when it is an aggregate, followed by its containing
            ' lines from the innermost out. This way the nearest scope that matches wins.
            lineList = New Collections.ArrayList

            If LogicalLine.IsAggregateLogicalLine() Then
                lineList.Add(LogicalLine)
            End If

            For Each ll In LogicalLine.ContainingLines
                lineList.Add(ll)
            Next ll

            ' Note that we also return the parent class when looking for the name
            ' as this is more in line with what we want when searching.
            For Each ll In lineList
                If ll.IsAggregateLogicalLine Then
                    ' when we find module, class, interface, structure etc. see if the
                    ' identifier exists in there
                    If CType(ll, AggregateLogicalLine).Identifiers(term) Then
                        term.ResolutionType = ModResolutionTypes.ResolutionType.CONTAINING_IDENTIFIER
                        Return True
                    End If

                    ' is this term the name of one of the containers we are within
                    If ll.IsNamedAggregateLogicalLine Then
                        ln = CType(ll, NamedAggregrateLogicalLine)

                        If CType(ln.Name, IdentifierToken).Value.ToUpper() = upperTerm Then
                            ' CanAssignDefinition can refuse the match. The search then goes on to
                            ' the arguments and to outer lines instead of stopping.
                            If term.CanAssignDefinition(ln.Name) Then
                                term.Definition = ln.Name
                                term.ResolutionType = ModResolutionTypes.ResolutionType.CONTAINING_NAME
                                Return True
                            End If
                        End If

                        ' Parameters of the enclosing named block, for example a Sub's arguments,
                        ' can match the term. They use the same case-insensitive comparison and
                        ' the same assignability check.
                        For Each an In ln.Arguments.Contents
                            If CType(an.Name, IdentifierToken).Value.ToUpper() = upperTerm Then
                                If term.CanAssignDefinition(an.Name) Then
                                    term.Definition = an.Name
                                    term.ResolutionType = ModResolutionTypes.ResolutionType.ARGUMENT
                                    Return True
                                End If
                            End If
                        Next an

                        If ll.IsClassLine() Then
                            ' Walks the superclass chain upward until a superclass matches or
                            ' Superclass is Nothing. No resolution type is set here; whatever the
                            ' indexed class does to the term stays as it is.
                            pc = CType(ll, ClassLine).Superclass

                            ' Look in any superclasses for this variable.  IE if we match this
                            ' term then mark appropriately
                            While Not IsNothing(pc)
                                If pc(term) Then
                                    Return True
                                End If

                                pc = pc.Superclass
                            End While
                        End If
                    End If
                End If
            Next ll

            ' Reached when no enclosing scope knows the term, and the term is left as it was.
            Return False
        End Get
    End Property

    Public Overrides Function Description() As String Implements IIdentifierDefinition.Description
        Return MyBase.Description
    End Function

    Public Overridable Function IsMethodNameToken() As Boolean
        IsMethodNameToken = False
    End Function

End Class

''' <summary>
''' Tokens are keyed by Id, so adding a token whose Id already exists replaces the stored token
''' instead of adding a second one. Adding another collection merges it in the same way.
''' </summary>
Public Class IdentifierReferenceTokenCollection
    Inherits VBConverterIndexedObjectCollection

    Public Sub New()
        MyBase.New()
    End Sub

    Public Overloads Sub Add(ByVal t As Token)
        If Contents.ContainsKey(t.Id) Then
            Contents.Item(t.Id) = t
        Else
            Contents.Add(t.Id, t)
        End If
    End Sub

    Public Overloads Sub Add(ByVal c As IdentifierReferenceTokenCollection)
        Dim t As Token

        For Each t In c.Contents.Values
            Me.Add(t)
        Next t
    End Sub
End Class
