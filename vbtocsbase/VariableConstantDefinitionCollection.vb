''' <summary>
''' Splits a declaration's token range into one definition per declarator by cutting at commas
''' outside parentheses, array delimiters and attribute blocks. Subclasses decide how a definition
''' is created and how one is added: each declarator before the last goes through AddDefinition, and
''' the last through CreateDefinition and Add.
''' </summary>
Public MustInherit Class VariableConstantDefinitionCollection
    Inherits VBConverterObjectCollection

    Protected MustOverride Function CreateDefinition(ByVal line As LogicalLine, ByVal startIndex As Integer, ByVal endIndex As Integer) As VariableConstantDefinition
    Protected MustOverride Sub AddDefinition(ByVal line As LogicalLine, ByVal startIndex As Integer, ByVal endIndex As Integer)

    Public Sub New()

    End Sub
    Public Sub New(ByVal line As LogicalLine, ByVal startIndex As Integer, ByVal endIndex As Integer)
        Me.New()
        Dim i As Integer
        Dim t As Token
        Dim definitionStartIndex As Integer
        Dim parenCount As Integer
        Dim arrayCount As Integer

        Dim defIndex As Integer
        definitionStartIndex = startIndex
        parenCount = 0
        arrayCount = 0

        For i = startIndex To endIndex
            t = line.Tokens.Contents(i)
            ' if we reach an attribute token, look for the end of it

            If t.IsAttributeStartToken Then
                ' Moves i to the attribute's end token so commas inside it are ignored; with no
                ' end token in range, the start token is handled as an ordinary token.
                Dim j As Integer
                Dim attributeEndFound As Boolean = False
                For j = i + 1 To endIndex
                    If line.Tokens.Item(j).IsAttributeEndToken Then
                        i = j
                        attributeEndFound = True
                        Exit For
                    End If
                Next
                If attributeEndFound Then Continue For
            End If


            If t.IsArrayStartToken Then arrayCount = arrayCount + 1
            If t.IsArrayEndToken Then arrayCount = arrayCount - 1
            If t.IsLeftParenToken Then parenCount += 1
            If t.IsRightParenToken Then parenCount -= 1
            ' Example: a(1, 2), b at indices 0 to 7 is cut only at index 6, giving declarators 0
            ' to 5 and 7 to 7.
            If t.IsCommaToken And arrayCount = 0 And parenCount = 0 Then
                defIndex = i - 1
                Me.AddDefinition(line, definitionStartIndex, defIndex)
                definitionStartIndex = i + 1
            End If
        Next
        ' The remainder after the last cut is always created, even when a trailing comma leaves it
        ' without tokens.
        Me.Add(CreateDefinition(line, definitionStartIndex, endIndex))
    End Sub


End Class
