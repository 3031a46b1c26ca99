''' <summary>
''' Parses one declarator from a declaration line into its name, type, array bounds, constructor
''' arguments, initializer and attributes, or builds the same from a reflected parameter. The
''' token-range constructor reads leading attributes and skips parameter and field modifiers to find
''' the name. It then resolves the type from a type character, an As clause or the initializer, in
''' that order, and finally parses the value after an equals sign. Subclasses choose the concrete
''' name and initializer classes through the Create methods, and each successfully parsed name is
''' registered in the project's identifier list.
''' </summary>
Public MustInherit Class VariableConstantDefinition
    Inherits VBConverterObject

    Private m_Name As VariableConstantNameToken
    Private m_Type As IIdentifierDefinition
    Private m_Value As VariableConstantInitializerTokenCollection
    Private m_ArrayDefinition As ArrayDefinitionTokenCollection
    Private m_Line As LogicalLine
    Private m_StartIndex As Integer
    Private m_EndIndex As Integer
    Private m_HasNewBeforeType As Boolean
    Private m_Arguments As ArgumentCollection
    Private m_Attributes As AttributeTokenCollection

    Protected MustOverride Function CreateNameToken(ByVal t As Token) As VariableConstantNameToken
    Protected MustOverride Function CreateValue(ByVal tokens As TokenCollection, ByVal startIndex As Integer, ByVal endIndex As Integer) As VariableConstantInitializerTokenCollection
    Protected MustOverride Function CreateValue() As VariableConstantInitializerTokenCollection


    Protected MustOverride ReadOnly Property GetNameIndex() As Integer
    Public Sub New()
    End Sub
    Public Sub New(ByVal line As LogicalLine, ByVal startIndex As Integer, ByVal endIndex As Integer)
        Me.New()
        Dim nameIndex As Integer
        Dim asIndex As Integer
        Dim equalsIndex As Integer
        Dim endLimit As Integer
        Dim typeIndex As Integer


        Me.Name = Nothing
        Me.Type = Nothing
        Me.Value = Nothing
        Me.ArrayDefinition = Nothing
        Me.Attributes = Nothing

        ' Line and EndIndex must be set before IndexOfClosingParen runs, because it scans
        ' Me.Line.Tokens up to Me.EndIndex.
        Me.Line = line
        Me.StartIndex = startIndex
        Me.EndIndex = endIndex

        Dim t As Token = line.Tokens.Item(startIndex)
        ' An attribute block is collected up to and including its end token, and the name search
        ' then starts after it.
        If t.IsAttributeStartToken Then
            Me.Attributes = New AttributeTokenCollection
            Do Until t.IsAttributeEndToken
                Me.Attributes.Add(t)
                t = t.NextLogicalToken
                If IsNothing(t) Then Exit Do
            Loop
            Me.Attributes.Add(t)
            t = t.NextLogicalToken
        End If

        nameIndex = 0
        Do Until IsNothing(t)
            If Not t.IsReadOnlyToken And Not t.IsWriteOnlyToken And Not t.IsWithEventsToken And Not t.IsOptionalToken And Not t.IsByRefOrByValToken Then
                nameIndex = t.LogicalLineIndex
                Exit Do
            End If
            t = t.NextLogicalToken
        Loop


        Dim n As Token = line.Tokens.Contents(nameIndex)
        ' The name now defines an identifier rather than referring to one, so it leaves the
        ' reference list before the subclass wraps it in its own name token.
        n.RemoveFromIdentifierReferenceTokens()
        Me.Name = Me.CreateNameToken(n)
        Me.Name.Definition = Me
        ' Bounds written on the name, as in a(10), become the array definition from the left paren
        ' through its matching right paren; the paren must not be the last token of the range.
        If nameIndex + 1 < endIndex AndAlso line.Tokens.Contents(nameIndex + 1).IsLeftParenToken Then
            endLimit = Me.IndexOfClosingParen(nameIndex + 1)
            Me.ArrayDefinition = New ArrayDefinitionTokenCollection(line.Tokens, nameIndex + 1, endLimit)
        End If

        ' A type character on the name settles the type outright, so neither an As clause nor the
        ' initializer is examined for the type.
        If IsTypeCharacter(Strings.Right(CType(Me.Name, IdentifierToken).Value, 1)) Then
            Dim ts As String
            Dim ttnt As TypeNameToken
            ts = GetTypeFromCharacter(Strings.Right(CType(Me.Name, IdentifierToken).Value, 1))
            ttnt = New TypeNameToken(Me.Name.LogicalLineTokenCollection, Me.Name.LogicalLineIndex, ts)
            Me.Type = ttnt
        Else

            asIndex = line.IndexOfFirstTokenType(GetType(AsToken), startIndex)
            ' The As search runs from startIndex across the whole line, so an As belonging to a
            ' later declarator, beyond endIndex, counts as absent here.
            If asIndex = -1 Or asIndex > endIndex Then
                ' if there is no As keyword, then the type must be inferred from the
                ' assignment

                If nameIndex + 2 <= endIndex AndAlso line.Tokens.Contents(nameIndex + 1).IsEqualsToken Then
                    ' For = New Foo the type is Foo, the token right after New.
                    If line.Tokens.Contents(nameIndex + 2).IsNewToken Then
                        If nameIndex + 3 <= endIndex Then
                            Me.Type = New TypeNameToken(line.Tokens.Contents(nameIndex + 3))
                        End If
                    Else
                        If nameIndex + 2 <= endIndex Then
                            Dim t_ As Token = line.Tokens.Contents(nameIndex + 2)
                            ' Literal kinds map to String, Integer, Decimal, Double, DateTime or
                            ' Boolean; the tests are separate Ifs, so a token that matches more
                            ' than one keeps the last match.
                            If t_.IsStringToken Then
                                Me.Type = New TypeNameToken(Me.Name.LogicalLineTokenCollection, Me.Name.LogicalLineIndex, "String")
                            End If
                            If t_.IsIntegerTypeToken Then
                                Me.Type = New TypeNameToken(Me.Name.LogicalLineTokenCollection, Me.Name.LogicalLineIndex, "Integer")
                            End If
                            If t_.IsDecimalToken Then
                                Me.Type = New TypeNameToken(Me.Name.LogicalLineTokenCollection, Me.Name.LogicalLineIndex, "Decimal")
                            End If
                            If t_.IsFloatingPointToken Then
                                Me.Type = New TypeNameToken(Me.Name.LogicalLineTokenCollection, Me.Name.LogicalLineIndex, "Double")
                            End If
                            If t_.IsDateToken Then
                                Me.Type = New TypeNameToken(Me.Name.LogicalLineTokenCollection, Me.Name.LogicalLineIndex, "DateTime")
                            End If
                            If t_.IsBooleanValueToken Then
                                Me.Type = New TypeNameToken(Me.Name.LogicalLineTokenCollection, Me.Name.LogicalLineIndex, "Boolean")
                            End If
                        End If
                    End If
                End If
                ' With no As clause and no recognised initializer, as in Dim x or Dim x = y, the
                ' type falls back to Object.
                If IsNothing(Me.Type) Then
                    Me.Type = New TypeNameToken(Me.Name.LogicalLineTokenCollection, Me.Name.LogicalLineIndex, "Object")
                End If
            Else
                ' An As with nothing after it in the range is a parse error, and the constructor
                ' stops before the value is parsed or the name registered.
                If asIndex = endIndex Then
                    line.ParseError = True
                    Exit Sub
                End If
                If line.Tokens.Contents(asIndex + 1).IsNewToken Then
                    typeIndex = asIndex + 2
                    Me.HasNewBeforeType = True
                Else
                    Me.HasNewBeforeType = False
                    typeIndex = asIndex + 1
                End If

                Me.Type = New TypeNameToken(line.Tokens.Contents(typeIndex))

                ' A paren after the type holds constructor arguments when New was used, otherwise
                ' array bounds. Example: x As New Foo(1, 2) at indices 0 to 8 gives typeIndex 3,
                ' closing paren 8 and arguments from 5 to 7.
                If typeIndex + 1 < endIndex AndAlso line.Tokens.Contents(typeIndex + 1).IsLeftParenToken Then
                    endLimit = Me.IndexOfClosingParen(typeIndex + 1)
                    If Me.HasNewBeforeType Then
                        Me.Arguments = New ArgumentCollection(line, typeIndex + 2, endLimit - 1)
                    Else
                        Me.ArrayDefinition = New ArrayDefinitionTokenCollection(line.Tokens, typeIndex + 1, endLimit)
                    End If
                End If
            End If
        End If


        equalsIndex = line.IndexOfFirstTokenType(GetType(EqualsToken), startIndex)
        ' An equals sign that is absent, belongs to a later declarator or is the last token gives
        ' no initializer; otherwise the value runs from after the equals sign to endIndex.
        If equalsIndex = -1 Or equalsIndex >= endIndex Then
            If Me.ValueRequired Then line.ParseError = True
        Else
            Me.Value = Me.CreateValue(line.Tokens, equalsIndex + 1, endIndex)
        End If


        Me.Line.Project.Identifiers.Add(Me.Name)
    End Sub

    ''' <summary>
    ''' Builds a definition from a reflected parameter with no source line, zero indices and no New
    ''' or arguments, turning the parameter's default value into a single token.
    ''' </summary>
    Public Sub New(ByVal pi As System.Reflection.ParameterInfo)
        Me.New()
        Me.Name = New VariableNameToken(pi.Name)
        Me.Type = New ExternalType(pi.ParameterType)

        If Not IsNothing(pi.DefaultValue) Then
            Me.Value = Me.CreateValue()
            ' A whole-number default becomes an IntegerToken and any other number a
            ' FloatingPointToken: 3.0 gives CInt 3, equal to CDbl 3, while 2.5 gives CInt 2, which
            ' is not equal. A number outside Integer range makes CInt throw OverflowException.
            If IsNumeric(pi.DefaultValue) Then
                If CInt(pi.DefaultValue) = CDbl(pi.DefaultValue) Then
                    Me.Value.Add(New IntegerToken(CInt(pi.DefaultValue)))
                Else
                    Me.Value.Add(New FloatingPointToken(CDbl(pi.DefaultValue)))
                End If
            ElseIf IsDBNull(pi.DefaultValue) Then
                ' DBNull, which reflection reports for a parameter without a default, and Missing
                ' are both translated to Nothing.
                Me.Value.Add(New NothingToken)
            ElseIf pi.DefaultValue.GetType().FullName = "System.Reflection.Missing" Then
                Me.Value.Add(New NothingToken)
            Else
                Me.Value.Add(New StringToken(CStr(pi.DefaultValue)))
            End If
        End If
        ' Each array rank adds one empty paren pair, so a two-dimensional array parameter gets
        ' ()() and IsArray on its name reports true.
        If pi.ParameterType.IsArray Then
            Dim i As Integer
            Me.ArrayDefinition = New ArrayDefinitionTokenCollection
            For i = 0 To pi.ParameterType.GetArrayRank - 1
                Me.ArrayDefinition.Add(New LeftParenToken)
                Me.ArrayDefinition.Add(New RightParenToken)
            Next
        End If
        Me.Line = Nothing
        Me.StartIndex = 0
        Me.EndIndex = 0
        Me.HasNewBeforeType = False
        Me.Arguments = Nothing
    End Sub

    Public Property Attributes() As AttributeTokenCollection
        Get
            Return Me.m_Attributes
        End Get
        Set(ByVal Value As AttributeTokenCollection)
            Me.m_Attributes = Value
        End Set
    End Property

    Public Property Arguments() As ArgumentCollection
        Get
            ' Created on first read, so Arguments never returns Nothing, even where a constructor
            ' assigned Nothing.
            If IsNothing(Me.m_Arguments) Then Me.m_Arguments = New ArgumentCollection
            Return Me.m_Arguments
        End Get
        Set(ByVal Value As ArgumentCollection)
            Me.m_Arguments = Value
        End Set
    End Property

    Public Property HasNewBeforeType() As Boolean
        Get
            Return Me.m_HasNewBeforeType
        End Get
        Set(ByVal Value As Boolean)
            Me.m_HasNewBeforeType = Value
        End Set
    End Property

    ''' <summary>
    ''' Subclasses override this to make a declarator without an initializer a parse error.
    ''' </summary>
    Protected Overridable ReadOnly Property ValueRequired() As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Scans from the opening paren at startPos, counting nested parens, and returns the index of
    ''' the paren that brings the count back to zero; if none does, the loop runs out and EndIndex +
    ''' 1 is returned.
    ''' </summary>
    <XX(4)> _
    Private ReadOnly Property IndexOfClosingParen(ByVal startPos As Integer) As Integer
        <XX(4)> _
        Get
            Dim i As Integer
            Dim parenCount As Integer
            Dim t As Token
            parenCount = 0
            For i = startPos To Me.EndIndex
                t = Me.Line.Tokens.Contents(i)
                If t.IsLeftParenToken Then parenCount += 1
                If t.IsRightParenToken Then
                    parenCount -= 1
                    If parenCount = 0 Then Exit For
                End If
            Next

            Return i
        End Get
    End Property

    Public Property Name() As VariableConstantNameToken
        Get
            Return Me.m_Name
        End Get
        Set(ByVal Value As VariableConstantNameToken)
            ' Assigning a name also points the name's Definition back at this object, which
            ' VariableConstantNameToken.IsArray relies on.
            Me.m_Name = Value
            If IsNothing(Value) Then Exit Property
            Me.m_Name.Definition = Me
        End Set
    End Property
    Public Property Type() As IIdentifierDefinition
        Get
            Return Me.m_Type
        End Get
        Set(ByVal Value As IIdentifierDefinition)
            Me.m_Type = Value
        End Set
    End Property
    Public Property Value() As VariableConstantInitializerTokenCollection
        Get
            Return Me.m_Value
        End Get
        Set(ByVal Value As VariableConstantInitializerTokenCollection)
            Me.m_Value = Value
        End Set
    End Property

    Public Property ArrayDefinition() As ArrayDefinitionTokenCollection
        Get
            Return Me.m_ArrayDefinition
        End Get
        Set(ByVal Value As ArrayDefinitionTokenCollection)
            Me.m_ArrayDefinition = Value
        End Set
    End Property

    Public Property Line() As LogicalLine
        Get
            Return Me.m_Line
        End Get
        Set(ByVal Value As LogicalLine)
            Me.m_Line = Value
        End Set
    End Property

    ''' <summary>
    ''' StartIndex and EndIndex bound this declarator's tokens, both inclusive, within Line.Tokens.
    ''' </summary>
    Protected Property StartIndex() As Integer
        Get
            Return Me.m_StartIndex
        End Get
        Set(ByVal Value As Integer)
            Me.m_StartIndex = Value
        End Set
    End Property

    Protected Property EndIndex() As Integer
        Get
            Return Me.m_EndIndex
        End Get
        Set(ByVal Value As Integer)
            Me.m_EndIndex = Value
        End Set
    End Property

End Class
