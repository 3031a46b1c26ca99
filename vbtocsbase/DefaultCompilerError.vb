''' <summary>
''' A compiler error kind built from a CodeDom error and its project; it identifies itself through
''' IsDefaultCompilerError and reports the constant text XXXXXX as its error number.
''' </summary>
Public Class DefaultCompilerError

    Inherits CompilerError

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Public Overrides Function IsDefaultCompilerError() As Boolean
        Return True
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "XXXXXX"
    End Function
End Class
