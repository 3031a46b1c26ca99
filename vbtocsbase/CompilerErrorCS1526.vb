''' <summary>
''' Inserts an empty argument list () at the error column, so new Foo; with the column at the
''' semicolon becomes new Foo();.
''' </summary>
Public Class CompilerErrorCS1526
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
        Dim t As String

        line = LineText()
        t = Mid(line, Column())
        r = Left(line, Column() - 1) & "()" & t
        Fixed = True
        Return r
    End Function

    ''' <summary>
    ''' Takes the second space-separated word of the error text, strips quotes, keeps what precedes
    ''' the first open paren and returns the last dotted part, so 'A.B.C(int)' gives C.
    ''' </summary>
    Private Function MethodName() As String
        Dim u() As String
        Dim s As String
        Dim i As Integer

        u = Split(ErrorText(), " ")
        s = Replace(u(1), "'", "")
        i = InStr(s, "(")
        s = Left(s, i - 1)
        u = Split(s, ".")
        s = u(UBound(u))

        Return s
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "CS1526"
    End Function
End Class
