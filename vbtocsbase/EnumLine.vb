''' <summary>
''' Opening line of an Enum declaration: Match picks a line containing an Enum token but no End
''' token, and the overrides supply the Enum keyword type, an enum modifier collection and an
''' EnumNameToken to the shared named-aggregate logic. ToCSharp then builds "modifiers enum Name"
''' from the results.
''' </summary>
Public Class EnumLine
    Inherits NamedAggregrateLogicalLine
#Region "New"
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub
#End Region
#Region "Tests"
    Protected Overrides ReadOnly Property IdentifyingTokenType() As System.Type
        Get
            Return GetType(EnumToken)
        End Get
    End Property
    Protected Overrides Function CreateModifierCollection(ByVal tokens As TokenCollection, ByVal startIndex As Integer, ByVal endIndex As Integer) As ModifierTokenCollection
        Return New EnumModifierTokenCollection(tokens, startIndex, endIndex)
    End Function
    Protected Overrides Function CreateNameToken(ByVal t As vbtocsbase.Token) As AggregateNameToken
        Return New EnumNameToken(t)
    End Function
    Public Overrides Function IsEnumLine() As Boolean
        Return True
    End Function
    Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            If u.LogicalTokenCount < 1 Then Return False
            ' Checking for End keeps "End Enum" from matching here; a line without Enum falls
            ' through to the default False.
            If u.Tokens.AnyTokenIs(GetType(EnumToken)) And Not u.Tokens.AnyTokenIs(GetType(EndToken)) Then Return True
        End Get
    End Property
#End Region
#Region "Convert"

    Public Overrides ReadOnly Property ToCSharp() As String
        Get
            Dim sb As String = ""
            ' Called before Modifiers.ToCSharp so that any visibility it adds shows up in the
            ' output.
            Modifiers.ForcePublicIfNoVisibilitySpecified()
            Dim s As String = Modifiers.ToCSharp
            ' The space is added only when there are modifiers, so no leading blank appears.
            If s.Length > 0 Then sb = s & " "
            sb = sb & "enum " & CType(Name, IdentifierToken).ToCSharp
            Return sb
        End Get
    End Property
    Protected Overrides Function ReturnTypeRequired() As Boolean
        Return True
    End Function
#End Region
End Class
