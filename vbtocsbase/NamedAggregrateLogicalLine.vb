''' <summary>
''' Base class for named declaration lines: subclasses supply the keyword type, the name token and
''' the modifier collection used by Parse.
''' </summary>
Public MustInherit Class NamedAggregrateLogicalLine
	Inherits AggregateLogicalLine

	Protected MustOverride Function CreateNameToken(ByVal t As Token) As AggregateNameToken

	Protected MustOverride ReadOnly Property IdentifyingTokenType() As System.Type
    Protected MustOverride Function CreateModifierCollection(ByVal tokens As TokenCollection, ByVal startIndex As Integer, ByVal endIndex As Integer) As ModifierTokenCollection
	

	Public Sub New()
		MyBase.New()
	End Sub
    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
        ' Name is read right after the base constructor, so it must already be set by then.
        Project.Identifiers.Add(CType(Me.Name, IdentifierToken))
    End Sub

	Private m_Labels As System.Collections.Hashtable
	Public Property Labels() As System.Collections.Hashtable
		Get
			If IsNothing(m_Labels) Then m_Labels = New System.Collections.Hashtable
			Return m_Labels
		End Get
		Set(ByVal Value As System.Collections.Hashtable)
			m_Labels = Value
		End Set
	End Property

	Private m_ArrayDefinition As ArrayDefinitionTokenCollection
	Public Property ArrayDefinition() As ArrayDefinitionTokenCollection
		Get
			Return m_ArrayDefinition
		End Get
		Set(ByVal Value As ArrayDefinitionTokenCollection)
			m_ArrayDefinition = Value
		End Set
	End Property

	Private m_Name As AggregateNameToken
	Public Property Name() As AggregateNameToken
		Get
			Return m_Name
		End Get
		Set(ByVal Value As AggregateNameToken)
			m_Name = Value
		End Set
    End Property

    Public Overrides Function IsNamedAggregateLogicalLine() As Boolean
        Return True
    End Function
	Private m_Modifiers As ModifierTokenCollection
	Public Property Modifiers() As ModifierTokenCollection
		Get
			Return m_Modifiers
		End Get
		Set(ByVal Value As ModifierTokenCollection)
			m_Modifiers = Value
		End Set
    End Property


    Private m_Arguments As ArgumentDefinitionCollection
    ''' <summary>
    ''' Created on first read, so a line without arguments reads as an empty collection rather than
    ''' Nothing.
    ''' </summary>
    Public Overridable Property Arguments() As ArgumentDefinitionCollection
		Get
            If IsNothing(m_Arguments) Then
                m_arguments = New ArgumentDefinitionCollection
            End If
            Return m_arguments
		End Get
		Set(ByVal Value As ArgumentDefinitionCollection)
			m_Arguments = Value
		End Set
    End Property

    Private m_type As IIdentifierDefinition	
    Public Overridable Property Type() As IIdentifierDefinition
        Get
            Return m_type
        End Get
        Set(ByVal Value As IIdentifierDefinition)
            m_type = Value
        End Set
    End Property

	Private m_Implements As ImplementsTokenCollection
	Public Property [Implements]() As ImplementsTokenCollection
		Get
			If IsNothing(m_Implements) Then m_Implements = New ImplementsTokenCollection
			Return m_Implements
		End Get
		Set(ByVal Value As ImplementsTokenCollection)
			m_Implements = Value
		End Set
	End Property

    Protected Overridable Function ReturnTypeRequired() As Boolean
        Return False
    End Function

	Protected Overrides Function [Parse]() As Boolean
        With Me
            ' Needs at least the keyword and the name.
            If .LogicalTokenCount < 2 Then Return False
            If .IsRoutineLineAbstract Then
                CType(Me, RoutineLineAbstract).CheckForExternalRoutine()
            End If
            'Default access to Public and ByRef available to all elements (i.e., can just not supply)
            'Find the element type in the first two tokens ("Private Sub")
            'Only old style "sub name(args)" to parse
            'end sub to parse

            'Find element identifier and any arguments.  Account for the fact that some of the identifiers could be
            ' commands (e.g., "New").
            'Determine the element identifier and arguments form the token collection.  Account for Commands being interpreted
            'by VBtoCSharp as identifiers (e.g., New).  Remove the identifiers if the current token is a command.
            Dim elementIdentifierIndex As Integer = Me(IdentifyingTokenType, 0)
            ' Modifiers are the tokens before the keyword, so "Private Shared Sub F" gives
            ' "Private Shared". The name is the token right after the keyword.
            Me.Modifiers = CreateModifierCollection( _
                Me.Tokens, Me.FirstLogicalToken.LogicalLineIndex, elementIdentifierIndex - 1)
            If Me.Modifiers.IsDefault Then
                ' The cast requires a line marked Default to be a PropertyLine.
                ContainingTypeLine.DefaultProperty = CType(Me, PropertyLine)
            End If
            Dim argsIndex As Integer
            Dim leftParenIndex As Integer
			Dim typeIndex As Integer
            Dim implementsIndex As Integer
            Dim nameToken As Object() = New Object() {Me.Tokens.Contents(elementIdentifierIndex + 1)}
            Dim elementIdentifier As Token = Me.Tokens.Contents(elementIdentifierIndex + 1)

            Me.Name = CreateNameToken(elementIdentifier)

            Me.Arguments = Nothing
            leftParenIndex = Me.IndexOfFirstTokenType(GetType(LeftParenToken), 0)
            If leftParenIndex <> -1 Then  'It has arguments
                argsIndex = CType(Me.Tokens.Contents(leftParenIndex), LeftParenToken).MatchingRightParenToken.LogicalLineIndex
                ' An unmatched paren fails the parse.
                If argsIndex = -1 Then Return False
                ' For "Sub F(a, b)" the parens sit at 2 and 6, giving arguments 3 to 5; with "()"
                ' Arguments stays Nothing and reads as empty.
                If leftParenIndex <> argsIndex - 1 Then
                    'There are arguments or comments contained in the parens
                    Me.Arguments = New ArgumentDefinitionCollection(Me, leftParenIndex + 1, argsIndex - 1)
                End If
            End If

            'Find element type
            Me.Type = Nothing
			' The last As is used, and only when it stands outside the arguments: "Function F(x As
			' Integer) As String" gives String, and "Function F(x As Integer)" has no As.
			typeIndex = Me.IndexOfLastTokenType(GetType(AsToken))
            If leftParenIndex <> -1 AndAlso typeIndex > leftParenIndex AndAlso typeIndex < argsIndex Then typeIndex = -1
            If typeIndex = -1 Then
                'The routine elements return or the property elements value are not required to have
                '"As Type" and will default to object if not specified.
                If Me.ReturnTypeRequired Then
                    ' A missing type becomes Object only where a subclass requires one.
                    Me.Type = New TypeNameToken(Me.Tokens, Me.LastLogicalToken.LogicalLineIndex, "Object")
                End If
            Else
                'We found the "As" token, does it have a following type?
                If typeIndex = Me.Tokens.ContentsCount - 1 Then Return False
                Me.Type = New TypeNameToken(CType(Me.Tokens.Contents(typeIndex + 1), Token))

                ' A paren after the type marks an array, as in "As Integer()"; the span ends at
                ' the last right paren.
                If typeIndex + 2 < Me.TokenCount AndAlso CType(Me.Tokens.Contents(typeIndex + 2), Token).IsLeftParenToken Then
                    Me.ArrayDefinition = New ArrayDefinitionTokenCollection(Me.Tokens, typeIndex + 2, Me.IndexOfLastTokenType(GetType(RightParenToken)))
                End If

            End If
			
            'Parse the implements if any
            implementsIndex = Me.IndexOfLastTokenType(GetType(ImplementsToken))
			If implementsIndex <> -1 Then
                If implementsIndex = Me.Tokens.ContentsCount - 1 Then Return False
                ' Only the token after the last Implements is recorded, and it must be an
                ' IdentifierReferenceToken.
                Dim itt As IdentifierReferenceToken = CType(Me.Tokens.Contents(implementsIndex + 1), IdentifierReferenceToken)
                Me.Implements.Add(itt)
                itt.RemoveFromIdentifierReferenceTokens()
            End If

            'Look for handles
            Dim handlesIndex As Integer = Me.IndexOfLastTokenType(GetType(HandlesToken))
            ' Without Handles the parse succeeds here; otherwise the line must be a SubLine and
            ' ParseHandles decides the result.
            If handlesIndex = -1 Then Return True
            'Try parsing the handles
            Return CType(Me, SubLine).ParseHandles(handlesIndex + 1)

		End With 'with
End Function

Public Overridable ReadOnly Property TakesArguments() As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides ReadOnly Property IsStartupObject() As Boolean
        Get
            ' Matching ignores case and uses the fully qualified name.
            If Me.Name.FullyQualifiedName.ToUpper = Project.StartupObject.ToUpper Then
                'Won't set as the start up object if it is called "Main"
                If Not Me.Identifiers.Contains("MAIN") Then
                    Return True
                End If
            End If
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Forces Shared when there is no containing type but the name has a module name; Name and
    ''' Modifiers must already be set.
    ''' </summary>
    Public Sub ForceSharedIfInModule()
        'If the property is not nested in a type (e.g., class, module, etc.) assume it is in a module and share it.
        If Me.ContainingTypeLine Is Nothing And Me.Name.ModuleName <> "" Then
            Me.Modifiers.ForceShared()
        End If
    End Sub
	
End Class
