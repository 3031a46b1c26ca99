''' <summary>
''' Parses a declaration line into a modifier collection and a list of variable or constant
''' definitions. Subclasses supply the keyword token type and the factories for both collections.
''' Parse splits the line at the first non-modifier token, skips that keyword if present and builds
''' the definitions from the rest. It then lets untyped names borrow the type of a later definition,
''' and a Static modifier also flags the containing routine.
''' </summary>
Public MustInherit Class VariableConstantDeclarationLine

    Inherits NonAggregateLogicalLine

    Private m_Modifiers As VariableConstantModifierTokenCollection
    Private m_Definitions As VariableConstantDefinitionCollection

    Protected MustOverride ReadOnly Property DefiningToken() As Type
    Protected MustOverride Function CreateModifierCollection(ByVal tokens As TokenCollection, ByVal startIndex As Integer, ByVal endIndex As Integer) As VariableConstantModifierTokenCollection
    Protected MustOverride Function CreateDefinitionCollection(ByVal line As LogicalLine, ByVal startIndex As Integer, ByVal endIndex As Integer) As VariableConstantDefinitionCollection
    Public Sub New()
    End Sub
    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

    Public Property Modifiers() As VariableConstantModifierTokenCollection
        Get
            Return Me.m_Modifiers
        End Get
        Set(ByVal Value As VariableConstantModifierTokenCollection)
            Me.m_Modifiers = Value
        End Set
    End Property

    Public Property Definitions() As VariableConstantDefinitionCollection
        Get
            Return Me.m_Definitions
        End Get
        Set(ByVal Value As VariableConstantDefinitionCollection)
            Me.m_Definitions = Value
        End Set
    End Property

    Public Function IsStatic() As Boolean
        If IsNothing(Me.Modifiers) Then Return False
        Return Me.Modifiers.IsStatic
    End Function
    ''' <summary>
    ''' Finds the definition whose name token is n by reference, then returns the type of the first
    ''' later definition that has one. For a, b, c where only c is typed, a and b both get c's type.
    ''' Returns Nothing when n is absent or no later definition is typed.
    ''' </summary>
    Public Function NextTypeAfterName(ByVal n As VariableConstantNameToken) As IIdentifierDefinition
        Dim i As Integer
        Dim j As Integer
        Dim vdt As VariableConstantDefinition
        For i = 0 To Me.Definitions.ContentsCount - 1
            vdt = Me.Definitions.Contents(i)
            If vdt.Name Is n Then
                For j = i + 1 To Me.Definitions.ContentsCount - 1
                    vdt = Me.Definitions.Contents(j)
                    If Not IsNothing(vdt.Type) Then Return vdt.Type
                Next
            End If
        Next
        Return Nothing
    End Function
    Protected Overrides Function Parse() As Boolean

        Dim i As Integer
        Me.Modifiers = Nothing

        Dim t As Token
        For i = Me.FirstLogicalToken.LogicalLineIndex To Me.LastLogicalToken.LogicalLineIndex
            t = Me.Tokens.Contents(i)
            ' Modifiers run from the first token up to the token before the first non-modifier;
            ' when the first token is already a non-modifier, that range is empty.
            If Not t.IsModifierToken Then
                Me.Modifiers = Me.CreateModifierCollection(Me.Tokens, Me.FirstLogicalToken.LogicalLineIndex, i - 1)
                Exit For
            End If
        Next

        ' Only a line made entirely of modifiers leaves Modifiers unset, and it is rejected here,
        ' before i, now one past the last token, is used as an index.
        If Modifiers Is Nothing Then Return False

        If Me.Modifiers.IsStatic Then Me.ContainingRoutineLine.HasStaticVariables = True

        Dim definitionStart As Integer


        definitionStart = i
        t = Me.Tokens.Contents(definitionStart)
        ' The comparison is on exact runtime type, so only a token of exactly the subclass's
        ' defining type is skipped.
        If t.GetType Is Me.DefiningToken Then
            definitionStart += 1
        End If
        Me.Definitions = Me.CreateDefinitionCollection(Me, definitionStart, Me.LastLogicalToken.LogicalLineIndex)

        Dim j As Integer
        Dim vdt As VariableConstantDefinition
        For j = 0 To Me.Definitions.ContentsCount - 1
            vdt = Me.Definitions.Contents(j)
            If IsNothing(vdt.Type) Then vdt.Type = Me.NextTypeAfterName(vdt.Name)
        Next
        Return Not Me.ParseError
    End Function

#Region " Shared Only "
    ''' <summary>
    ''' Each definition must be a VariableDefinition; any other item makes the For Each conversion
    ''' throw.
    ''' </summary>
    Public Sub RenameForShared()
        Dim v As VariableDefinition
        For Each v In Me.Definitions.Contents

            v.RenameForShared()
        Next
    End Sub
#End Region

End Class
