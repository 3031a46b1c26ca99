''' <summary>
''' Fixes the error by putting a method-targeted System.CLSCompliant(false) attribute in front of
''' the unchanged line text, marking the declaration as not CLS-compliant, and always reports
''' success.
''' </summary>
Public Class CompilerErrorCS3001
    Inherits CompilerError

    Public Sub New()
        MyBase.new()
    End Sub
    Public Sub New(ce As CodeDom.Compiler.CompilerError, project As VBProjectFile)
        MyBase.new(ce, project)
    End Sub

    Protected Overrides Function FixLine() As String
        Dim rc As String
        rc = "[method:System.CLSCompliant(false)]" & LineText()
        Fixed = True
        Return rc
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "CS3001"
    End Function
End Class
