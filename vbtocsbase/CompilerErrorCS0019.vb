' Rewrites a line flagged with error CS0019 so that both operands of the reported operator get
' compatible types. FixLine reads the operator and both type names from the error text. It splits
' the line at the error column into an untouched prefix, a left operand, a right operand and a
' trailing remainder. It then rebuilds the line with casts, a bitwise |, or ConvertToType calls
' chosen by the type pair, and sets Fixed; a line without the operator, or an unhandled same-type
' operator, falls back to the base FixLine.
Option Strict Off
Option Explicit On

Public Class CompilerErrorCS0019
  Inherits CompilerError
  Public Sub New()
    MyBase.New()
  End Sub

#Region " Constructors "

  Public Sub New(ByVal ce As CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
    MyBase.New(ce, project)
  End Sub

#End Region

#Region " FixLine "
  Protected Overrides Function FixLine() As String

    Dim text, textFromColumn As String
    Dim outFormat, op As String
    Dim opIndex As Integer
    Dim startOFfset As Integer
    Dim tokenText As String
    Dim leftOperand As String
    Dim rightStart As Integer
    Dim signOffset As Integer
    Dim parenIndex As Integer

    text = LineText()
    ' Mid is 1-based, so this takes the text from the error column on; Trim also drops leading
    ' spaces, so later indices count from the first non-blank character.
    textFromColumn = Trim(Mid(text, Column))
    outFormat = Left(text, Column - 1)
    op = [Operator]()
    ' InStr finds the first match of the operator; 0 means no split is possible, so the base fix
    ' is used.
    opIndex = InStr(textFromColumn, op)
    If opIndex = 0 Then
      Return MyBase.FixLine
    End If

    leftOperand = Left(textFromColumn, opIndex - 1)
    startOFfset = 0
    ' For textFromColumn "a + b" and op "+", opIndex is 3 and rightStart is 4.
    rightStart = opIndex + op.Length
    signOffset = 0
    ' The right operand's length is measured by a ModMain helper from just after the operator,
    ' with a boolean variant when the right type is bool.
    If RightType() = "bool" Then
      tokenText = Mid(textFromColumn, rightStart, ModMain.BooleanExpressionLength(Mid(textFromColumn, rightStart)))
    Else
      tokenText = Mid(textFromColumn, rightStart, ModMain.ExpressionLength(Mid(textFromColumn, rightStart)))
    End If

    parenIndex = InStr(leftOperand, ")")

    ' When the left text holds a ')' and the right token ends with '(', the left operand is cut to
    ' what follows its first ')' and the prefix loses its last character.
    If parenIndex <> 0 And Right(tokenText, 1) = "(" Then
      'kludge
      leftOperand = Right(leftOperand, leftOperand.Length() - parenIndex)
      outFormat = Left(outFormat, outFormat.Length() - 1)
    End If

    Dim rightRemainder As String
    ' For textFromColumn of length 6, rightStart 4 and a tokenText of length 2, 6 - 4 - 2 + 1 = 1
    ' trailing character is kept and appended unchanged.
    rightRemainder = Right(textFromColumn, textFromColumn.Length - rightStart - tokenText.Length + 1)
    ' For matching types, arithmetic operators and & cast both operands to int; other operators
    ' fall back to the base fix.
    If RightType() = LeftType() Then
      If op = "+" Or op = "*" Or op = "/" Or op = "-" Then
        outFormat = outFormat & "(int) " & leftOperand & op & " (int) " & tokenText & rightRemainder
        Fixed = True
        Return outFormat
      ElseIf op = "&" Then
        outFormat = outFormat & "(int) " & leftOperand & op & " (int) " & tokenText & rightRemainder
        Fixed = True
        Return outFormat
      Else
        Return MyBase.FixLine
      End If
    End If
    ' Two MsgBoxStyle values joined by + are combined with a bitwise | instead, and the operand
    ' texts stay as written.
    If LeftType() = "Microsoft.VisualBasic.MsgBoxStyle" And RightType() = "Microsoft.VisualBasic.MsgBoxStyle" And [Operator]() = "+" Then
      outFormat = outFormat & leftOperand & " | " & tokenText & rightRemainder
      Fixed = True
      Return outFormat
    ElseIf LeftType() = "decimal" And RightType() = "float" Then
      outFormat = outFormat & ConvertToType(Trim(leftOperand), "double", "decimal") & " " & op & " " & ConvertToType(Trim(tokenText), "double", "float") & rightRemainder
      Fixed = True
      Return outFormat
    ElseIf LeftType() = "float" And RightType() = "decimal" Then
      outFormat = outFormat & ConvertToType(Trim(leftOperand), "double", "float") & " " & op & " " & ConvertToType(Trim(tokenText), "double", "decimal") & rightRemainder
      Fixed = True
      Return outFormat
    ElseIf LeftType() = "decimal" And RightType() = "double" Then
      outFormat = outFormat & ConvertToType(Trim(leftOperand), "double", "decimal") & " " & op & " " & Trim(tokenText) & rightRemainder
      Fixed = True
      Return outFormat
    ElseIf LeftType() = "double" And RightType() = "decimal" Then
      outFormat = outFormat & Trim(leftOperand) & " " & op & " " & ConvertToType(Trim(tokenText), "double", "decimal") & rightRemainder
      Fixed = True
      Return outFormat
    Else

      ' ConvertToRightType decides whether the left operand takes the right type or the right
      ' operand takes the left type.
      If ConvertToRightType(LeftType(), RightType()) Then
        outFormat = outFormat & ConvertToType(Trim(leftOperand), RightType(), LeftType()) & " " & "" & op & " " & "" & Trim(tokenText) & rightRemainder
      Else
        outFormat = outFormat & Trim(leftOperand) & " " & "" & op & " " & "" & ConvertToType(Trim(tokenText), LeftType(), RightType()) & rightRemainder
      End If
      Fixed = True
      Return outFormat
    End If
  End Function

  ''' <summary>
  ''' Compares upper-cased type names, so matching ignores case. Listed pairs and an object left
  ''' side return True; otherwise a right type of int, int16, long, short, float, byte or datetime
  ''' returns True. For example, long with int reaches INT in the second Select and returns True,
  ''' while double with string returns False.
  ''' </summary>
  Private Function ConvertToRightType(ByVal leftTypeName As String, ByVal rightTypeName As String) As Boolean
    Select Case LeftType().ToUpper
      Case "INT"
        Select Case RightType().ToUpper
          Case "DOUBLE"
            Return True
          Case "FLOAT"
            Return True
        End Select
      Case "INT16"
        Select Case RightType().ToUpper
          Case "DOUBLE"
            Return True
          Case "FLOAT"
            Return True
          Case "INT"
            Return True
        End Select
      Case "LONG"
        Select Case RightType().ToUpper
          Case "DOUBLE"
            Return True
          Case "FLOAT"
            Return True
        End Select
      Case "SHORT"
        Select Case RightType().ToUpper
          Case "DOUBLE"
            Return True
          Case "FLOAT"
            Return True
          Case "INT"
            Return True
        End Select
      Case "FLOAT"
        Select Case RightType().ToUpper
          Case "DOUBLE"
            Return True
        End Select
      Case "OBJECT"
        Return True
    End Select

    Select Case RightType().ToUpper
      Case "INT"
        Return True
      Case "INT16"
        Return True
      Case "LONG"
        Return True
      Case "SHORT"
        Return True
      Case "FLOAT"
        Return True
      Case "BYTE"
        Return True
      Case "DATETIME"
        Return True
    End Select

    Return False
  End Function

  ''' <summary>
  ''' The operator and both type names come from words 1, 9 and 11 of the error text.
  ''' </summary>
  Private Function [Operator]() As String
    Return ErrorTextWord(1)
  End Function

  Private Function LeftType() As String
    Return ErrorTextWord(9)
  End Function
  Private Function RightType() As String
    Return ErrorTextWord(11)
  End Function
#End Region

#Region " ErrorNumber() "
  Public Overrides Function ErrorNumber() As String
    Return "CS0019"
  End Function

#End Region


End Class
