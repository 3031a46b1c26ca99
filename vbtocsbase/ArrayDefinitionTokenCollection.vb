' Holds the bounds part of an array declaration and turns it into C# bracket text. ToCSharp keeps
' only brackets, parentheses and commas, which gives the rank. InitialValueArrayDefinition keeps
' the bounds and adds one to each, because a VB upper bound is one less than a C# length.
Imports System.Text

Public Class ArrayDefinitionTokenCollection
  Inherits TokenCollection

  Public Sub New()
    MyBase.New()
  End Sub

  Public Sub New(ByVal tokenCollection As TokenCollection, ByVal startIndex As Integer, ByVal endIndex As Integer)
    MyBase.New(tokenCollection, startIndex, endIndex)
  End Sub

  Public Overrides ReadOnly Property ToCSharp() As String
    Get
      Dim csString As String
      Dim sb As New StringBuilder
      Dim t As Token

      ' Bound tokens are dropped, so (5, 3) becomes "[, ]" and then "[,]" after the replacements.
      For Each t In Me.Contents
        csString = t.ToCSharp
        Select Case csString
          Case ", "
            sb.Append(csString)
          Case "("
            sb.Append("[")
          Case ")"
            sb.Append("]")
          Case "["
            sb.Append(csString)
          Case "]"
            sb.Append(csString)
          Case " "
            sb.Append(" ")
        End Select
      Next
      sb.Replace("[ ]", "[]")
      sb.Replace("[ ", "[")
      sb.Replace(" ]", "]")
      sb.Replace(", ", ",")
      Return sb.ToString.TrimEnd
    End Get
  End Property

  ''' <summary>
  ''' True as soon as any token renders as something other than a comma or a parenthesis.
  ''' </summary>
  Public Function ShouldGenerateInitialValue() As Boolean
    For Each t As Token In Me.Contents
      Select Case t.ToCSharp
        Case ", ", "(", ")"
        Case Else
          Return True
      End Select
    Next
    Return False
  End Function

  Public Function InitialValueArrayDefinition() As String
    Dim tok As Token
    Dim s As String
    Dim ret As String = ""


    For Each tok In Me.Contents
      s = tok.ToCSharp
      Select Case s
        Case ", "
          ret += s
        Case "("
          ret += "["
        Case ")"
          ret += "]"
        Case " "
          ret += " "
        Case "["
          ret += s
        Case "]"
          ret += s
        Case Else

          ' A numeric bound is folded, so (4) gives [5]; a named bound n gives [n + 1].
          If Not IsNumeric(s) Then
            ret += s & " + 1"
          Else
            ret &= CType(s, Integer) + 1
          End If
      End Select
    Next
    Return ret
  End Function

End Class
