''' <summary>
''' Appends the suffix from ErrorTextWord(13) directly after the identifier at the column for
''' CS0664. Both sides of the line are kept, and the line is always reported fixed.
''' </summary>
Public Class CompilerErrorCS0664
    Inherits vbtocsbase.CompilerError

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As vbtocsbase.VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Protected Overrides Function FixLine() As String
        Dim idLength As Integer
        Dim lineLeft As String
        Dim lineRight As String
        Dim fixedLine As String

        lineRight = LineAfterColumn()
        idLength = IdentifierLength(lineRight)
        lineLeft = LineBeforeColumn()

        ' With idLength 3 and lineRight "xyz);", the result is lineLeft, then "xyz", then the
        ' suffix, then ");".
        fixedLine = lineLeft & Left(lineRight, idLength) & Me.Suffix() & Mid(lineRight, idLength + 1)
        Fixed = True
        Return fixedLine
    End Function

    Public Function Suffix() As String
        Return ErrorTextWord(13)
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "CS0664"
    End Function
End Class
