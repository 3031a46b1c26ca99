''' <summary>
''' Accepts a CS0201 line as fixed only when the last recorded fix was a CS0117 fix using
''' CS0117_Replace_Parens_With_Brackets and that fix's Refix returns True. Every other case goes to
''' the base FixLine.
''' </summary>
Public Class CompilerErrorCS0201
    Inherits vbtocsbase.CompilerError

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As vbtocsbase.VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Protected Overrides Function FixLine() As String
        Dim lastFix As CompilerErrorFix

        lastFix = LastCompilerErrorFix()

        If IsNothing(lastFix) Then
            Return MyBase.FixLine()
        End If

        ' Refix is called only after both earlier tests pass, because AndAlso short-circuits on
        ' the combined And result.
        If lastFix.CompilerError.CodeDomError.ErrorNumber = "CS0117" _
        And lastFix.CompilerError.FixMethod = ModFixMethod.FixMethod.CS0117_Replace_Parens_With_Brackets _
        AndAlso lastFix.CompilerError.Refix() Then

            Fixed = True
            Return TargetLine.Text
        End If
        Return MyBase.FixLine()
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "CS0201"
    End Function
End Class
