''' <summary>
''' Removes an empty bracket pair for CS1001. This happens when the text at the column starts with
''' "]" and the text before it, with trailing spaces trimmed, ends with "[". Otherwise the base
''' FixLine handles the line.
''' </summary>
Public Class CompilerErrorCS1001
    Inherits vbtocsbase.CompilerError

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As vbtocsbase.VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Protected Overrides Function FixLine() As String
        Dim afterLine As String
        Dim beforeLine As String

        afterLine = LineAfterColumn()
        If Left(afterLine, 1) = "]" Then
            Dim fixedLine As String

            beforeLine = RTrim(LineBeforeColumn())
            If Right(beforeLine, 1) = "[" Then
                ' Because of RTrim, "int[ ] x" split at "]" gives "int[" and "] x", so the result
                ' is "int x".
                fixedLine = Left(beforeLine, beforeLine.Length - 1) & Right(afterLine, afterLine.Length - 1)
                Fixed = True
                Return fixedLine
            End If
        End If

        Return MyBase.FixLine()
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "CS1001"
    End Function
End Class
