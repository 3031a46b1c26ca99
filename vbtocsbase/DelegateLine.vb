''' <summary>
''' Parses a VB Delegate Sub or Delegate Function declaration and writes it as a C# delegate
''' declaration. Match accepts undefined lines that have a Delegate token directly followed by Sub
''' or Function. Parse then fills the modifiers, name, parameter list, return type and any array
''' suffix, finding each by its position relative to the Delegate token. ToCSharp builds the output
''' from those properties.
''' </summary>
Public Class DelegateLine

    Inherits NonAggregateLogicalLine
    Private m_Name As DelegateNameToken
    Private m_Modifiers As DelegateModifierTokenCollection
    Private m_Arguments As ArgumentDefinitionCollection
    ''' <summary>
    ''' Return type from an As clause after the parameter list; Nothing when there is none.
    ''' </summary>
    Private m_Type As IIdentifierDefinition
    Private m_ArrayDefinition As ArrayDefinitionTokenCollection
    ''' <summary>
    ''' True for Delegate Sub, which is written with a void return type when no type is given.
    ''' </summary>
    Private m_IsSub As Boolean

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.new(ul)
    End Sub

    Public Property IsSub() As Boolean
        Get
            Return m_IsSub
        End Get
        Set(ByVal Value As Boolean)
            m_IsSub = Value
        End Set
    End Property

    Public Property ArrayDefinition() As ArrayDefinitionTokenCollection
        Get
            Return m_ArrayDefinition
        End Get
        Set(ByVal Value As ArrayDefinitionTokenCollection)
            m_ArrayDefinition = Value
        End Set
    End Property

    Public Property Name() As DelegateNameToken
        Get
            Return m_Name
        End Get
        Set(ByVal Value As DelegateNameToken)
            m_Name = Value
        End Set
    End Property

    Public Overrides Function IsDelegateLine() As Boolean
        Return True
    End Function

    Public Property Modifiers() As DelegateModifierTokenCollection
        Get
            Return m_Modifiers
        End Get
        Set(ByVal Value As DelegateModifierTokenCollection)
            m_Modifiers = Value
        End Set
    End Property

    ' (optional)
    Public Overridable Property Arguments() As ArgumentDefinitionCollection
        Get
            ' Never returns Nothing: an unset or cleared collection is replaced by an empty one
            ' when first read.
            If IsNothing(m_Arguments) Then
                m_Arguments = New ArgumentDefinitionCollection
            End If
            Return m_Arguments
        End Get
        Set(ByVal Value As ArgumentDefinitionCollection)
            m_Arguments = Value
        End Set
    End Property

    ' (optional)
    Public Overridable Property Type() As IIdentifierDefinition
        Get
            Return m_Type
        End Get
        Set(ByVal Value As IIdentifierDefinition)
            m_Type = Value
        End Set
    End Property

    Protected Overrides Function Parse() As Boolean
        ' The smallest accepted form is Delegate, Sub or Function, and a name.
        If LogicalTokenCount < 3 Then
            Return False
        End If
        Dim i As Integer
        ' Index of the Delegate token; every other position in Parse is taken relative to it.
        i = Me(GetType(DelegateToken), 0)
        If i = -1 Then
            Return False
        End If
        If CType(Tokens(i + 1), Token).IsSubToken Then
            IsSub = True
        Else
            IsSub = False
        End If
        ' Every token before Delegate belongs to Modifiers.
        Modifiers = New DelegateModifierTokenCollection(Tokens, _
            FirstLogicalToken.LogicalLineIndex, i - 1)
        ' Fails when no name token follows Sub or Function.
        If i + 2 > Tokens.LastLogicalToken.LogicalLineIndex Then
            Return False
        End If
        Name = New DelegateNameToken(CType(Tokens(i + 2), Token))
        ' An empty () or a missing parameter list leaves Arguments cleared, which reads back as an
        ' empty collection.
        Arguments = Nothing
        ' The first left paren on the line is taken as the parameter list, ending at its matching
        ' right paren.
        Dim leftParen As Integer = Me(GetType(LeftParenToken), 0)
        If leftParen <> -1 Then
            Dim rightParen As Integer = _
                DirectCast(Tokens.Contents(leftParen), LeftParenToken).MatchingRightParenToken().LogicalLineIndex
            If rightParen = -1 Then
                Return False
            End If
            If leftParen <> rightParen - 1 Then
                Arguments = New ArgumentDefinitionCollection(Me, leftParen + 1, rightParen - 1)
            End If
        End If
        Type = Nothing
        ' The last As is used, and only when it stands after the parameter list, so that an As
        ' inside the parameter list is not taken for the return type.
        Dim asIndex As Integer = IndexOfLastTokenType(GetType(AsToken))
        If leftParen <> -1 AndAlso asIndex > leftParen AndAlso asIndex < DirectCast(Tokens.Contents(leftParen), LeftParenToken).MatchingRightParenToken().LogicalLineIndex Then asIndex = -1
        If asIndex <> -1 Then
            ' An As that is the very last token has no type after it, so parsing fails.
            If asIndex = Tokens.ContentsCount - 1 Then
                Return False
            End If
            Type = New TypeNameToken(CType(Tokens.Contents(asIndex + 1), Token))
            If asIndex + 2 < TokenCount AndAlso CType(Tokens.Contents(asIndex + 2), Token).IsLeftParenToken Then ' Dim x As String ()
                ' The array suffix runs from that paren to the last right paren on the line.
                ArrayDefinition = New ArrayDefinitionTokenCollection(Tokens, asIndex + 2, IndexOfLastTokenType(GetType(RightParenToken)))
            End If
        End If
        Return True
    End Function


    Public Shared Shadows ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            If u.LogicalTokenCount = 0 Then
                Return False
            End If
            ' Match checks only the Delegate token and the keyword right after it; the name and
            ' parameters are checked later by Parse.
            Dim i As Integer = u.Tokens.IndexOfFirstTokenType(GetType(DelegateToken), -1)
            If i = -1 Then
                Return False
            End If
            If i + 1 > u.LastLogicalToken.LogicalLineIndex Then
                Return False
            End If
            Dim t As Token = CType(u.Tokens(i + 1), Token)
            If t.IsSubToken Or t.IsFunctionToken Then
                Return True
            End If
            Return False
        End Get
    End Property

    'public Delegate Function DisplayAnObjectAndReturnString ( ByVal objectToDisplay as Object )  as String 
    Public Overrides ReadOnly Property ToCSharp() As String
        Get
            Dim s As String
            Dim modifierText As String
            Dim argumentText As String
            s = ""
            modifierText = Me.Modifiers.ToCSharp
            argumentText = ""
            If modifierText.Length > 0 Then
                s = modifierText + " "
            End If
            s += "delegate "
            ' With this class's getter, Arguments is never Nothing here, so an absent parameter
            ' list renders through an empty collection.
            If Not IsNothing(Me.Arguments) Then
                argumentText = Me.Arguments.ToCSharp
            End If
            ' Without an As clause, a Sub delegate returns void and a Function delegate returns
            ' object.
            If Not IsNothing(Type) Then
                s += Type.ToCSharp + " "
            Else
                If IsSub Then
                    s += "void "
                Else
                    s += "object "
                End If
            End If
            ' E.g. a Function delegate named F with no As clause and modifier text m gives m
            ' delegate object F(args);.
            s += Name.ToCSharp + "(" + argumentText + ");"
            Return s
        End Get
    End Property
End Class
