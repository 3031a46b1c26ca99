''' <summary>
''' Adds nothing to CS1002 handling. FixLine only forwards to the base CompilerError FixLine, and
''' the class supplies just the error number.
''' </summary>
Public Class CompilerErrorCS1002
    Inherits vbtocsbase.CompilerError

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As vbtocsbase.VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Protected Overrides Function FixLine() As String
        Return MyBase.FixLine()
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "CS1002"
    End Function
End Class
