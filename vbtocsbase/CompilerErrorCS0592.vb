''' <summary>
''' Deletes the attribute at the column for CS0592. The identifier, any argument list up to its
''' first ")" and one following comma are skipped. If that leaves the attribute alone between "["
''' and "]", both brackets are removed too. If an argument list has no ")", the base FixLine is used
''' instead.
''' </summary>
Public Class CompilerErrorCS0592
    Inherits vbtocsbase.CompilerError

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As vbtocsbase.VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Protected Overrides Function FixLine() As String
        Dim afterColumnLine As String
        Dim beforeColumnLine As String
        Dim line As String
        Dim idx As Integer

        afterColumnLine = LineAfterColumn()
        line = Right(afterColumnLine, afterColumnLine.Length - IdentifierLength(afterColumnLine))
        If Left(line, 1) = "(" Then
            idx = InStr(line, ")")
            If idx = 0 Then
                Return MyBase.FixLine()
            End If
            line = Mid(line, idx + 1)
        End If

        If Left(line, 1) = "," Then
            line = Right(line, line.Length - 1)
        End If
        beforeColumnLine = LineBeforeColumn()

        ' For example, if the text before the column ends in "[" and the text after it is
        ' "Serializable] class C", the identifier is skipped and the bracket pair is dropped. "
        ' class C" is then joined to the shortened prefix.
        If Left(line, 1) = "]" And Right(beforeColumnLine, 1) = "[" Then
            beforeColumnLine = Left(beforeColumnLine, beforeColumnLine.Length - 1)
            line = Right(line, line.Length - 1)
        End If

        Fixed = True
        Return beforeColumnLine & line
    End Function

    Public Function AttributeName() As String
        Return ErrorTextWord(1)
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "CS0592"
    End Function
End Class
