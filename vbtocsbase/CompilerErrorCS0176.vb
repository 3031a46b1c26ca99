''' <summary>
''' Rewrites a CS0176 member access so it uses the full dotted name from the error text, which is
''' ErrorTextWord(2) cut at its first "(". FixLine looks for the last segment of that name inside
''' the identifier at the column. If the segment is absent, the whole identifier is replaced.
''' Otherwise everything up to the end of that segment is replaced. Both paths mark the line fixed.
''' </summary>
Public Class CompilerErrorCS0176
    Inherits vbtocsbase.CompilerError

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As vbtocsbase.VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Protected Overrides Function FixLine() As String
        Dim members() As String
        Dim identifier As String
        Dim afterColumnLine As String
        Dim beforeColumnLine As String
        Dim staticName As String
        Dim idx As Integer
        Dim line As String

        members = Split(MemberName(), ".")
        afterColumnLine = LineAfterColumn()
        beforeColumnLine = LineBeforeColumn()
        staticName = members(UBound(members))
        identifier = Left(afterColumnLine, IdentifierLength(afterColumnLine))
        idx = InStr(identifier, staticName)
        If idx = 0 Then
            line = beforeColumnLine & MemberName()
            line = line & Right(afterColumnLine, afterColumnLine.Length - IdentifierLength(afterColumnLine))
            Fixed = True
            Return line
        End If

        ' The identifier is a prefix of afterColumnLine, so idx is also a position in that line.
        ' With "a.Foo(1)" (length 8) and "Foo" found at 3, Right keeps 8 - 3 - 3 + 1 = 3
        ' characters, "(1)".
        line = beforeColumnLine & MemberName() & Right(afterColumnLine, afterColumnLine.Length - idx - staticName.Length + 1)
        Fixed = True
        Return line
    End Function

    Private Function MemberName() As String
        Dim args() As String
        Dim methodName As String

        methodName = ErrorTextWord(2)
        args = Split(methodName, "(")
        Return args(0)
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "CS0176"
    End Function
End Class
