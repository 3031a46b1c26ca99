' Splits a range of a line's tokens into one statement token collection per argument, cutting only
' at commas outside parentheses.
Option Explicit On 
Option Strict On

Public Class ArgumentCollection
  Inherits VBConverterObjectCollection

  Public Sub New()
    MyBase.new
  End Sub

  Public Sub New(ByVal line As LogicalLine, ByVal startIndex As Integer, ByVal endIndex As Integer)
    Me.New()
    Dim start As Integer
    Dim i As Integer
    Dim t As Token
    Dim parenCount As Integer = 0

    start = startIndex
    For i = startIndex To endIndex
      t = CType(line.Tokens.Contents(i), Token)
      If t.IsLeftParenToken Then
        parenCount += 1
      ElseIf t.IsRightParenToken Then
        parenCount -= 1
      ElseIf t.IsCommaToken And parenCount = 0 Then
        Me.Contents.Add(New StatementTokenCollection(line.Tokens, start, i - 1))
        start = i + 1
      End If
    Next i
    ' Adds the last argument; an empty range or a trailing comma adds nothing here.
    If start <= endIndex Then
      Me.Contents.Add(New StatementTokenCollection(line.Tokens, start, endIndex))
    End If
  End Sub

End Class
