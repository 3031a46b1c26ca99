''' <summary>
''' Represents a VB Const declaration line and writes it as C#. It fits into
''' VariableConstantDeclarationLine by giving ConstToken as its keyword type and by supplying
''' modifier and definition collections specific to constants. Match decides whether an undefined
''' line is one of these, and ToCSharp joins the parsed Modifiers and Definitions.
''' </summary>
Public Class ConstantDeclarationLine

    Inherits VariableConstantDeclarationLine

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.new(ul)
    End Sub

    Protected Overrides ReadOnly Property DefiningToken() As System.Type
        Get
            Return GetType(ConstToken)
        End Get
    End Property

    Protected Overrides Function CreateModifierCollection(ByVal tokens As TokenCollection, _
        ByVal startIndex As Integer, ByVal endIndex As Integer) As VariableConstantModifierTokenCollection
        Return New ConstantModifierTokenCollection(tokens, startIndex, endIndex)
    End Function


    Protected Overrides Function CreateDefinitionCollection(ByVal line As LogicalLine, _
        ByVal startIndex As Integer, ByVal endIndex As Integer) As VariableConstantDefinitionCollection
        Return New ConstantDefinitionCollection(line, startIndex, endIndex)
    End Function

    ' public Const DEBUG_CONSTANT As Integer = 1
    Public Shared Shadows ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            ' Any line of two or more logical tokens that contains a Const token anywhere
            ' qualifies.
            If u.LogicalTokenCount < 2 Then
                Return False
            End If
            If u.Tokens.AnyTokenIs(GetType(ConstToken)) Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property

    Public Overrides ReadOnly Property ToCSharp() As String
        Get
            ' Emits one C# line per definition, each prefixed by the modifier text and a space,
            ' separated by CRLF with none after the last; e.g. definitions A and B give two lines
            ' that both carry the modifiers.
            Dim s As New System.Text.StringBuilder
            Dim declarationIndex As Integer = 0
            Dim modifierText As String = Modifiers.ToCSharp
            If modifierText <> "" Then
                modifierText += " "
            End If
            For Each d As ConstantDefinition In Definitions.Contents
                declarationIndex += 1
                If declarationIndex > 1 Then
                    s.Append(vbCrLf)
                End If
                s.Append(modifierText)
                s.Append(d.ToCSharp)
            Next
            Return s.ToString
        End Get
    End Property
End Class
