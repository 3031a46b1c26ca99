''' <summary>
''' Repairs a line reported with error CS1026 by putting ")" at the error's column, either replacing
''' a "]" found there or inserting it, and marks the error as fixed.
''' </summary>
Public Class CompilerErrorCS1026
    Inherits vbtocsbase.CompilerError

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As vbtocsbase.VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Protected Overrides Function FixLine() As String
        Dim logicalLine As String = LineText()

        ' A "]" at the column where ")" is expected is replaced. Otherwise ")" is inserted at the
        ' column.
        If Mid(logicalLine, Me.Column, 1) = "]" Then
            Dim correctedLine As String

            ' Column is 1-based: for "f(a]" at column 4, Left keeps "f(a", Right keeps the 0
            ' characters after it, giving "f(a)".
            correctedLine = Left(logicalLine, Me.Column - 1) & ")" & Right(logicalLine, logicalLine.Length - Me.Column)
            Fixed = True
            Return correctedLine
        Else
            Fixed = True
            Return LineBeforeColumn() & ")" & LineAfterColumn()
        End If
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "CS1026"
    End Function
End Class
