''' <summary>
''' Specializes the shared variable-or-constant declaration classes for variables through factory
''' overrides. The declaration line builds the modifier collection and the definition collection.
''' The definition collection builds one VariableDefinition per declarator. Each definition supplies
''' its own name token and initializer collection. When converting, the line computes the modifier
''' text once and puts it before each definition's C# statement. The definitions themselves emit
''' type, name and initializer in C# order.
''' </summary>
Public Class VariableModifierTokenCollection
    Inherits VariableConstantModifierTokenCollection

    Sub New()

        MyBase.New()

    End Sub

    Sub New(ByVal tokenCollection As TokenCollection, ByVal startIndex As Integer, ByVal endIndex As Integer)

        MyBase.New(tokenCollection, startIndex, endIndex)

    End Sub

End Class 'VariableModifierTokenCollection

Public Class VariableInitializerTokenCollection
    Inherits VariableConstantInitializerTokenCollection

    Sub New()

        MyBase.New()

    End Sub

    Sub New(ByVal tokenCollection As TokenCollection, ByVal startIndex As Integer, ByVal endIndex As Integer)

        MyBase.New(tokenCollection, startIndex, endIndex)

    End Sub

End Class 'VariableInitializerTokenCollection

Public Class VariableDefinitionCollection
    Inherits VariableConstantDefinitionCollection

    Sub New()

        MyBase.New()

    End Sub

    Sub New(ByVal line As LogicalLine, ByVal startIndex As Integer, ByVal endIndex As Integer)

        MyBase.New(line, startIndex, endIndex)

    End Sub

    ''' <summary>
    ''' Both factories build a VariableDefinition over the same token span; CreateDefinition returns
    ''' it to the caller while AddDefinition stores it in this collection.
    ''' </summary>
    Protected Overrides Function CreateDefinition(ByVal line As LogicalLine, ByVal startIndex As Integer, ByVal endIndex As Integer) As VariableConstantDefinition

        Return New VariableDefinition(line, startIndex, endIndex)

    End Function

    Protected Overrides Sub AddDefinition(ByVal line As LogicalLine, ByVal startIndex As Integer, ByVal endIndex As Integer)

        Add(New VariableDefinition(line, startIndex, endIndex))

    End Sub

End Class 'VariableDefinitionCollection

Public Class VariableDefinition
    Inherits VariableConstantDefinition

    Sub New()

        MyBase.New()

    End Sub

    Sub New(ByVal line As LogicalLine, ByVal startIndex As Integer, ByVal endIndex As Integer)

        MyBase.New(line, startIndex, endIndex)

        ' Every WithEvents keyword anywhere in the declarator span sets the WithEvents flag and is
        ' taken out of the identifier reference tokens, so the keyword is not handled as a name.
        For i As Integer = startIndex To endIndex
            Dim currentToken As Token = line.Tokens.Contents.Item(i)
            If currentToken.IsWithEventsToken() Then
                [WithEvents] = True
                currentToken.RemoveFromIdentifierReferenceTokens()
            End If
        Next

    End Sub

    '----------------------------------------------------------------------------------------------------------------------------
    ' PROPERTY: IsRenamedForShared
    ' The Variable Has Been Renamed For Sharing
    '----------------------------------------------------------------------------------------------------------------------------
    Public Property IsRenamedForShared() As Boolean
        Get
            Return m_IsRenamedForShared
        End Get
        Set(ByVal Value As Boolean)
            m_IsRenamedForShared = Value
        End Set
    End Property 'IsRenamedForShared
    Dim m_IsRenamedForShared As Boolean

    '--------------------------------------------------------------------------------------------------------------------------
    ' PROPERTY: WithEvents
    ' This Variable Is A Declared WithEvents Variable
    '--------------------------------------------------------------------------------------------------------------------------
    Public Property [WithEvents]() As Boolean
        Get
            Return m_WithEvents
        End Get
        Set(ByVal Value As Boolean)
            m_WithEvents = Value
        End Set
    End Property 'WithEvents
    Dim m_WithEvents As Boolean

    ''' <summary>
    ''' Called by the base to wrap the name token, which makes each variable name a
    ''' VariableNameToken and so runs its same-name-as-enclosing-type check.
    ''' </summary>
    Protected Overrides Function CreateNameToken(ByVal t As Token) As VariableConstantNameToken

        Return New VariableNameToken(t)

    End Function


    '----------------------------------------------------------------------------------------------------------------------------
    ' FUNCTION: CreateValue
    ' Put The Right Object In The Collection
    '----------------------------------------------------------------------------------------------------------------------------
    Protected Overrides Function CreateValue(ByVal tokens As TokenCollection, ByVal startIndex As Integer, ByVal endIndex As Integer) As VariableConstantInitializerTokenCollection
        Return New VariableInitializerTokenCollection(tokens, startIndex, endIndex)
    End Function


    '----------------------------------------------------------------------------------------------------------------------------
    ' FUNCTION: CreateValue
    ' Put The Right Object In The Collection
    '----------------------------------------------------------------------------------------------------------------------------
    Protected Overrides Function CreateValue() As VariableConstantInitializerTokenCollection
        Return New VariableInitializerTokenCollection()
    End Function


    '--------------------------------------------------------------------------------------------------------------------------
    ' PROPERTY: GetNameIndex
    ' Provide the right name index, ignoring WithEvents tokens
    '--------------------------------------------------------------------------------------------------------------------------
    Protected Overrides ReadOnly Property GetNameIndex() As Integer
        Get
            ' Returns the first index in the span whose token is neither WithEvents nor ReadOnly;
            ' for example, tokens WithEvents, btn, As, Button at indexes 4 to 7 give 5.
            For i As Integer = StartIndex To EndIndex
                Dim t As Token = Line.Tokens.Contents.Item(i)
                If Not t.IsWithEventsToken And Not t.IsReadOnlyToken Then
                    Return i
                End If
            Next
            ' When every token in the span is WithEvents or ReadOnly, the result is 0, which is
            ' the line's first token rather than a position inside the span.
            Return 0
        End Get
    End Property 'GetNameIndex()


    Public Overrides ReadOnly Property ToCSharp() As String
        Get

            Dim sb As New System.Text.StringBuilder

            If Not IsNothing(Attributes) Then sb.Append(Attributes.ToCSharp)

            If Not IsNothing(Type) Then
                ' Square brackets are removed from the declared type text only; the type written
                ' after new further down uses Type.ToCSharp unchanged.
                sb.Append(Replace(Replace(Type.ToCSharp, "[", ""), "]", ""))
            End If

            If Not IsNothing(ArrayDefinition) Then sb.Append(ArrayDefinition.ToCSharp)

            sb.Append(" ")
            ' Type and array text come before the name, in C# order, so Dim x As Integer produces
            ' the type text, a space and then x.
            sb.Append(Name.ToCSharp)

            ' When this holds, the constructor call is built from Type and Arguments, so both must
            ' be set in that case.
            If HasNewBeforeType() Then
                sb.Append(" = new ")
                sb.Append(Type.ToCSharp)
                sb.Append("(")
                sb.Append(Arguments.ToCSharp)
                sb.Append(")")

            End If

            ' An explicit initializer takes precedence; only without one does an array definition
            ' that asks for an initial value get a new-expression from
            ' InitialValueArrayDefinition.
            If Not IsNothing(Value) Then
                sb.Append(" = ")
                sb.Append(Value.ToCSharp)
            ElseIf Not IsNothing(ArrayDefinition) AndAlso ArrayDefinition.ShouldGenerateInitialValue() Then
                sb.Append(" = new ")
                sb.Append(Type.ToCSharp)
                sb.Append(ArrayDefinition.InitialValueArrayDefinition())
            End If

            ' Every definition ends in a semicolon, so the line's ToCSharp can join definitions
            ' into complete statements.
            sb.Append(";")

            Return sb.ToString

        End Get
    End Property

    Public Sub CreateDefaultValue()

        ' An existing initializer is never replaced, so calling this more than once is harmless.
        If Not IsNothing(Value) Then Exit Sub

        Value = New VariableInitializerTokenCollection()
        If Not IsNothing(ArrayDefinition) Then
            ' Array variables and untyped variables both default to null; only a typed non-array
            ' variable gets the default that DefaultValueForType returns for its C# type name.
            Value.LiteralValue = "null"
        Else
            If IsNothing(Type) Then
                Value.LiteralValue = "null"
            Else
                Value.LiteralValue = DefaultValueForType(Type.ToCSharp)
            End If
        End If

    End Sub

    Public Sub RenameForShared()
        ' The flag stops a second call from adding the prefix twice, for example
        ' Tally_Tally_count.
        If Not IsRenamedForShared Then
            IsRenamedForShared = True
            ' The name is prefixed with the containing routine's name, so count inside routine
            ' Tally becomes Tally_count; this needs a containing routine line.
            Dim newName As String = Line.ContainingRoutineLine.Name.Value & "_" & Name.Value
            Name.Value = newName
            ' Every recorded reference term is rewritten as well, so uses of the variable match
            ' the new declaration name.
            For Each t As Term In Name.References.Contents
                t.Term = newName
            Next
        End If
    End Sub

End Class 'VariableDefinition

Public Class VariableDeclarationLine
    Inherits VariableConstantDeclarationLine

    Sub New()

        MyBase.New()

    End Sub

    Sub New(ByVal ul As UndefinedLine)

        MyBase.New(ul)

    End Sub


    Protected Overrides ReadOnly Property DefiningToken() As System.Type
        Get
            ' Supplies DimToken as the defining token type for the base class.
            Return GetType(DimToken)
        End Get
    End Property 'DefiningToken


    Protected Overrides Function CreateModifierCollection(ByVal tokens As TokenCollection, ByVal startIndex As Integer, ByVal endIndex As Integer) As VariableConstantModifierTokenCollection
        Return New VariableModifierTokenCollection(tokens, startIndex, endIndex)
    End Function


    Protected Overrides Function CreateDefinitionCollection(ByVal line As LogicalLine, ByVal startIndex As Integer, ByVal endIndex As Integer) As VariableConstantDefinitionCollection
        Return New VariableDefinitionCollection(line, startIndex, endIndex)
    End Function


    Public Overrides Function IsVariableDeclarationLine() As Boolean
        Return True
    End Function

    Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            ' A line counts as a variable declaration whenever its first logical token is a
            ' modifier token, whatever comes after it.
            If u.FirstLogicalToken.IsModifierToken() Then
                Return True
            End If
            Return False
        End Get
    End Property

    Public Overrides ReadOnly Property ShouldConvertToCSharp() As Boolean
        Get
            ' A Static declaration reports False here and is left out of C# conversion.
            If IsStatic() Then
                Return False
            End If
            Return True
        End Get
    End Property

    '----------------------------------------------------------------------------------------------------------------------------
    ' PROPERTY: ToCSharp
    ' COnversion To CSharp
    '----------------------------------------------------------------------------------------------------------------------------
    Public Overrides ReadOnly Property ToCSharp() As String
        Get

            Dim sb As New System.Text.StringBuilder
            Dim d As VariableDefinition
            Dim i As Integer = 0
            Dim s As String

            ' A declaration that sits in a module but outside any routine has ForceShared applied
            ' before its modifier text is read.
            If ContainingRoutineLine Is Nothing AndAlso Not IsNothing(ContainingModuleLine) Then
                Modifiers.ForceShared()
            End If

            ' The modifier text is built once and repeated for each definition, so Dim a, b As
            ' Integer becomes two statements that share the same modifiers.
            s = Modifiers.ToCSharp
            If s <> "" Then
                s = s & " "
            End If

            For Each d In Definitions.Contents
                i = i + 1
                ' The counter puts CRLF only between definitions, never before the first statement
                ' or after the last.
                If i > 1 Then
                    sb.Append(vbCrLf)
                End If
                sb.Append(s)
                sb.Append(d.ToCSharp)
            Next

            Return sb.ToString
        End Get
    End Property


End Class 'VariableDeclarationLine
