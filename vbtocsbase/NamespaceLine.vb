''' <summary>
''' Represents a Namespace declaration line, matched when its first logical token is the Namespace
''' keyword. Parsing reuses the shared named-aggregate parse, then registers the namespace in
''' Project.Namespaces under its qualified name. ToCSharp writes a "namespace Name" header.
''' </summary>
Public Class NamespaceLine
	Inherits NamedAggregrateLogicalLine
	
	Public Sub New()
		MyBase.New()
	End Sub

	Public Sub New(ByVal ul As UndefinedLine)
		MyBase.New(ul)		
	End Sub

    Public Overrides Function IsNamespaceLine() As Boolean
        Return True
    End Function

    Protected Overrides ReadOnly Property IdentifyingTokenType() As System.Type
        Get
            Return GetType(NamespaceToken)
        End Get
    End Property
	
	
    Protected Overrides Function CreateModifierCollection(ByVal tokens As TokenCollection, ByVal startIndex As Integer, ByVal endIndex As Integer) As ModifierTokenCollection
        Return New NamespaceModifierTokenCollection(tokens, startIndex, endIndex)
    End Function

    Protected Overrides Function CreateNameToken(ByVal t As Token) As AggregateNameToken
        Return New NamespaceNameToken(t)
    End Function

    Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            'Match the line
            If u.LogicalTokenCount = 0 Then Return False
            If u.FirstLogicalToken.IsNamespaceToken Then
                Return True
            End If
            Return False
        End Get
    End Property

    Protected Overrides Function [Parse]() As Boolean
        ' A failed base parse returns before registration, so only fully parsed namespaces reach
        ' Project.Namespaces.
        If Not MyBase.Parse Then Return False
        Dim s As String = CurrentNamespace
        ' The key is built from nesting: when CurrentNamespace is "Outer", "Namespace Inner" is
        ' registered as "Outer.Inner", and with an empty CurrentNamespace it is registered as just
        ' "Inner".
        If s = "" Then
            Project.Namespaces.Add(CType(Me.Name, IdentifierToken).Value, Me)
        Else
            Project.Namespaces.Add(s & "." & CType(Me.Name, IdentifierToken).Value, Me)
        End If
        Return True
    End Function

    Public Overrides ReadOnly Property ToCSharp() As String
        Get
            Return "namespace " & CType(Name, IdentifierToken).ToCSharp
        End Get
    End Property
End Class
