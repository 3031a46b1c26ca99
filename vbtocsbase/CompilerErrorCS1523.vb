''' <summary>
''' Inserts the keyword case followed by a space at the error column, and marks the line fixed.
''' </summary>
Public Class CompilerErrorCS1523
    Inherits CompilerError

    Public Sub New()
        MyBase.new()
    End Sub
    Public Sub New(ce As CodeDom.Compiler.CompilerError, project As VBProjectFile)
        MyBase.new(ce, project)
    End Sub

    Protected Overrides Function FixLine() As String
        Fixed = True
        Return LineBeforeColumn() & "case " & LineAfterColumn()
    End Function

    ''' <summary>
    ''' Reads word 3 of the compiler's error text.
    ''' </summary>
    Private Function Term() As String
        Return ErrorTextWord(3)
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "CS1523"
    End Function
End Class
