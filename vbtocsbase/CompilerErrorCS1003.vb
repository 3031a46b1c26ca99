''' <summary>
''' Inserts the expected text from ErrorTextWord(2) at the error column for CS1003 without any
''' checks, and always reports the line fixed.
''' </summary>
Public Class CompilerErrorCS1003
    Inherits vbtocsbase.CompilerError

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As vbtocsbase.VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Protected Overrides Function FixLine() As String
        Fixed = True
        ' Both sides of the line are kept unchanged around the inserted text.
        Return LineBeforeColumn() & CharExpected() & LineAfterColumn()
    End Function

    Public Function CharExpected() As String
        Return ErrorTextWord(2)
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "CS1003"
    End Function
End Class
