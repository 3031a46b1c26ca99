''' <summary>
''' Repairs CS1501 calls in three ways, tried in order before the base FixLine. It closes a line
''' that ends in "(", removes an empty "()" when the error reports zero arguments, and adds a second
''' argument to a one-argument Dir call. The argument count comes from word 6 of the error text and
''' the method name from word 4.
''' </summary>
Public Class CompilerErrorCS1501
    Inherits vbtocsbase.CompilerError

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As vbtocsbase.VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Protected Overrides Function FixLine() As String
        Dim fixedLine As String

        If Right(Trim(LineText), 1) = "(" Then
            ' The whole line is trimmed, so its indentation is lost. "Foo(" becomes "Foo();".
            fixedLine = Trim(LineText) & ");"
            Fixed = True
            Return fixedLine
        End If

        If (NbrArguments() = 0) Then
            Dim lineLeft As String
            Dim lineRight As String
            Dim idx As Integer

            lineRight = LineAfterColumn()
            idx = InStr(lineRight, "(")

            If idx <> 0 AndAlso Mid(lineRight, idx + 1, 1) = ")" Then
                lineLeft = LineBeforeColumn()
                ' For example, in "Bar();" the "(" is at 4, so "Bar" is joined to the last 6 - 4 -
                ' 1 = 1 character, ";", giving "Bar;".
                lineRight = Left(lineRight, idx - 1) & Right(lineRight, lineRight.Length - idx - 1)
                fixedLine = lineLeft & lineRight
                Fixed = True
                Return fixedLine
            End If
        End If

        If NbrArguments() = 1 And Me.MethodName() = "Dir" Then
            Dim lineRight As String
            Dim idx As Integer

            lineRight = LineAfterColumn()
            idx = InStr(lineRight, "Dir(")

            If idx <> 0 Then
                Dim lngth As Integer

                lngth = ExpressionLength(Mid(lineRight, idx + 4))
                ' If ExpressionLength measures "path" as 4 in "Dir(path);", idx becomes 1 + 3 + 4
                ' = 8, the end of the argument. ", FileAttribute.Normal" therefore goes in before
                ' ");".
                idx = idx + 3 + lngth
                fixedLine = LineBeforeColumn() & Left(lineRight, idx) & ", FileAttribute.Normal" & Right(lineRight, lineRight.Length - idx)
                Fixed = True
                Return fixedLine
            End If
        End If
        Return MyBase.FixLine()
    End Function

    Private Function MethodName() As String
        Return ErrorTextWord(4)
    End Function

    Private Function NbrArguments() As Integer
        Return CInt(ErrorTextWord(6))
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "CS1501"
    End Function
End Class
