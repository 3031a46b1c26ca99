''' <summary>
''' Recognizes and converts a Structure declaration line. Match accepts a non-empty line that
''' contains a Structure token and no End token, which keeps End Structure lines out. The protected
''' overrides give the TypeLine base the Structure token type and Structure-specific modifier and
''' name objects. ToCSharp appends the modifiers and a space, when there are any, to the base
''' output, then "struct " and the C# form of the name. The name must be an IdentifierToken for the
''' cast to succeed.
''' </summary>
Public Class StructureLine
    Inherits TypeLine

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

    Protected Overrides ReadOnly Property IdentifyingTokenType() As System.Type
        Get
            Return GetType(StructureToken)
        End Get
    End Property
    Protected Overrides Function CreateModifierCollection(ByVal tokens As TokenCollection, ByVal startIndex As Integer, ByVal endIndex As Integer) As ModifierTokenCollection
        Return New StructureModifierTokenCollection(tokens, startIndex, endIndex)
    End Function

    Protected Overrides Function CreateNameToken(ByVal t As Token) As AggregateNameToken
        Return New StructureNameToken(t)
    End Function



    Public Shared ReadOnly Property Match( _
        ByVal u _
        As UndefinedLine _
        ) As Boolean
        Get
            If u.LogicalTokenCount = 0 Then Return False
            If u.Tokens.AnyTokenIs(GetType(StructureToken)) _
            And Not u.Tokens.AnyTokenIs(GetType(EndToken)) Then _
                           Return True
            Return False
        End Get
    End Property
    Public Overrides ReadOnly Property ToCSharp() As String
        Get

            Dim p As String
            Dim m As String
            p = MyBase.ToCSharp()
            m = Modifiers.ToCSharp
            If m.Length > 0 Then
                p = p + m + " "
            End If

            p = p + "struct " + CType(Name, IdentifierToken).ToCSharp
            Return p
        End Get
    End Property

End Class
