''' <summary>
''' Replaces a rejected attribute target for CS0657. If the text at the column starts with "[", the
''' bad modifier (ErrorTextWord(0)) and ":", that modifier is swapped for ErrorTextWord(17) and the
''' line is marked fixed. Otherwise Nothing is returned, the base FixLine is not called and Fixed is
''' left untouched.
''' </summary>
Public Class CompilerErrorCS0657
    Inherits vbtocsbase.CompilerError

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As vbtocsbase.VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Protected Overrides Function FixLine() As String
        Dim afterLine As String
        Dim beforeLine As String
        Dim checkLine As String
        Dim fixedLine As String = Nothing

        afterLine = LineAfterColumn()
        checkLine = "[" & BadAttributeModifier() & ":"
        If Left(afterLine, BadAttributeModifier().Length + 2) = checkLine Then
            beforeLine = LineBeforeColumn()
            ' The kept tail skips the bad modifier plus the two characters around it, "[" and ":".
            fixedLine = beforeLine & "[" & Me.GoodAttributeModifier() & ":" & Right(afterLine, afterLine.Length - BadAttributeModifier().Length - 2)

            Fixed = True
            Return fixedLine
        End If

        Return fixedLine
    End Function

    Private Function BadAttributeModifier() As String
        Return ErrorTextWord(0)
    End Function

    Private Function GoodAttributeModifier() As String
        Return ErrorTextWord(17)
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "CS0657"
    End Function
End Class
