''' <summary>
''' Removes a leading qualifier named by the CS0246 error (ErrorTextWord(5)). When the text at the
''' column has a dot immediately after as many characters as that name has, those characters and the
''' dot are dropped; otherwise the base FixLine handles the line.
''' </summary>
Public Class CompilerErrorCS0246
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
        Dim fixedLine As String

        beforeLine = LineBeforeColumn()
        afterLine = LineAfterColumn()

        If Mid(afterLine, TypeName.Length + 1, 1) = "." Then
            ' With TypeName "Foo" and afterLine "Foo.Bar(x)", 10 - 3 - 1 = 6 characters remain,
            ' giving "Bar(x)".
            fixedLine = beforeLine & Right(afterLine, afterLine.Length - TypeName.Length - 1)
            Fixed = True
            Return fixedLine
        End If

        Return MyBase.FixLine()
    End Function

    Private Function TypeName() As String
        Return ErrorTextWord(5)
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "CS0246"
    End Function
End Class
