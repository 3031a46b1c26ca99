''' <summary>
''' Represents a VB Module declaration line and writes it as a C# "sealed class" header. It joins
''' the shared named-aggregate parse by supplying the Module keyword as its identifying token type,
''' plus a module modifier collection and a module name token. Once constructed, it adds itself to
''' its namespace's module list.
''' </summary>
Public Class ModuleLine
	Inherits NamedAggregrateLogicalLine
	Public Sub New()
		MyBase.New()
	End Sub
	Public Sub New(ByVal ul As UndefinedLine)
		MyBase.New(ul)
		' The namespace and its Modules list are both checked, so a module with neither is left
		' out of any list.
		If Not IsNothing(Me.NamespaceDefinition) AndAlso Not IsNothing(Me.NamespaceDefinition.Modules) Then
            Me.NamespaceDefinition.Modules.Add(Me)
        End If
	End Sub
	
    Public Overrides Function IsModuleLine() As Boolean
        Return True
    End Function

    Protected Overrides ReadOnly Property IdentifyingTokenType() As System.Type
        Get
            Return GetType(ModuleToken)
        End Get
    End Property


    Protected Overrides Function CreateModifierCollection(ByVal tokens As TokenCollection, ByVal startIndex As Integer, ByVal endIndex As Integer) As ModifierTokenCollection
        Return New ModuleModifierTokenCollection(tokens, startIndex, endIndex)
    End Function


    Protected Overrides Function CreateNameToken(ByVal t As Token) As AggregateNameToken
        Return New ModuleNameToken(t)
    End Function

    Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            If u.LogicalTokenCount < 1 Then Return False
            ' An opening line needs a ModuleToken and no EndToken, so "End Module", which also
            ' holds a ModuleToken, is rejected.
            If u.Tokens.AnyTokenIs(GetType(ModuleToken)) And Not u.Tokens.AnyTokenIs(GetType(EndToken)) Then
                Return True
            End If
            Return False
        End Get
    End Property
    
    Public Overrides ReadOnly Property ToCSharp() As String
        Get
            Dim s As String
            Dim ts As String = ""

            'include modifiers
            s = Me.Modifiers.ToCSharp
            ' Empty modifier text adds no leading space, giving e.g. "sealed class Util".
            If s.Length > 0 Then
                ts &= s & " "
            End If
            ts &= "sealed class " & CType(Name, IdentifierToken).ToCSharp
            Return ts
        End Get
    End Property
End Class
