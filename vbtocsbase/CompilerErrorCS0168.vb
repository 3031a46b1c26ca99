''' <summary>
''' Repairs a CS0168 line. If the text at the error column starts with "catch" in any letter case,
''' everything from the column on becomes a bare "catch". Any other line is left to the comment-out
''' behaviour inherited from CompilerErrorCommentOutLine.
''' </summary>
Public Class CompilerErrorCS0168
    Inherits vbtocsbase.CompilerErrorCommentOutLine

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As vbtocsbase.VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Protected Overrides Function FixLine() As String
        Dim s As String
        Dim t As String
        Dim line As String

        s = LineBeforeColumn()
        t = LineAfterColumn()
        If t.Length >= 5 Then
            If Left(t, 5).ToUpper = "CATCH" Then
                ' For example, "catch (Exception ex)" at the column keeps the prefix plus "catch",
                ' which drops the declaration in parentheses.
                line = s & "catch"
                Fixed = True
                Return line
            End If

        End If
        Return MyBase.FixLine()
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "CS0168"
    End Function
End Class
