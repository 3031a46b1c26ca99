''' <summary>
''' Removes from the line the term named in the error text, starting at the error column, or falls
''' back to the base fix when nothing would remain after it.
''' </summary>
Public Class CompilerErrorCS1525
    Inherits CompilerError
    Public Sub New()
        MyBase.new()
    End Sub
    Public Sub New(ce As CodeDom.Compiler.CompilerError, project As VBProjectFile)
        MyBase.new(ce, project)
    End Sub

    Protected Overrides Function FixLine() As String
        Dim r As String
        Dim line As String
        Dim after As String
        Dim p0 As String

        line = LineText()
        after = Mid(line, Column())
        p0 = Term()
        ' Example: line x = )y, column 5 and term ) leave after as )y, so the result is x = y; if
        ' the term covers all of after, the base fix runs.
        If after.Length - p0.Length <= 0 Then
            Return MyBase.FixLine
        End If
        r = Left(line, Column() - 1) & Right(after, after.Length - p0.Length)
        Fixed = True
        Return r
    End Function
    Private Function Term() As String
        Return ErrorTextWord(3)
    End Function


    Public Overrides Function ErrorNumber() As String
        Return "CS1525"
    End Function
End Class
