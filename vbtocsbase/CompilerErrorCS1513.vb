''' <summary>
''' Inserts a closing brace at the error column, keeps the text on both sides, and always reports
''' the line as fixed.
''' </summary>
Public Class CompilerErrorCS1513
    Inherits CompilerError

    Public Sub New()
        MyBase.new()
    End Sub
    Public Sub New(ce As CodeDom.Compiler.CompilerError, project As VBProjectFile)
        MyBase.new(ce, project)
    End Sub

    Protected Overrides Function FixLine() As String
        Fixed = True
        Return LineBeforeColumn() & "}" & LineAfterColumn()
    End Function


    Public Overrides Function ErrorNumber() As String
        Return "CS1513"
    End Function
End Class
