''' <summary>
''' Puts a field-targeted System.CLSCompliant(false) attribute before the unchanged line text, so
''' the field is marked not CLS-compliant, and always reports the line as fixed.
''' </summary>
Public Class CompilerErrorCS3003
    Inherits CompilerError

    Public Sub New()
        MyBase.new()
    End Sub
    Public Sub New(ce As CodeDom.Compiler.CompilerError, project As VBProjectFile)
        MyBase.new(ce, project)
    End Sub

    Protected Overrides Function FixLine() As String
        Dim rc As String
        rc = "[field:System.CLSCompliant(false)]" & LineText()
        Fixed = True
        Return rc
    End Function

   
    Public Overrides Function ErrorNumber() As String
        Return "CS3003"
    End Function
End Class
