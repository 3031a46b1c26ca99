''' <summary>
''' For CS0662, finds the first "[" after the column and the first "Out" after that bracket, and
''' rewrites it as "In, Out". The text before the column and the text between the column and the
''' bracket are kept. If either is missing, the base FixLine takes over.
''' </summary>
Friend Class CompilerErrorCS0662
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
        Dim idx As Integer
        Dim fixedLine As String

        afterLine = LineAfterColumn()
        idx = InStr(afterLine, "[")

        If idx = 0 Then
            Return MyBase.FixLine()
        End If

        beforeLine = Left(afterLine, idx - 1)
        checkLine = Mid(afterLine, idx)
        idx = InStr(checkLine, "Out")

        If idx = 0 Then
            Return MyBase.FixLine()
        End If

        ' For example, "[Out] string s" becomes "[In, Out] string s". Mid from idx + 3 skips the
        ' three letters of "Out".
        checkLine = Left(checkLine, idx - 1) & "In, Out" & Mid(checkLine, idx + 3)
        fixedLine = LineBeforeColumn() & beforeLine & checkLine
        Fixed = True
        Return fixedLine
    End Function

    Public Function AttributeName() As String
        Return ErrorTextWord(1)
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "CS0662"
    End Function
End Class
