''' <summary>
''' Repairs a CS0234 qualified name at the column by trying three rewrites in order and returning
''' the first that applies. The first fully qualifies a few known Strings members. The second drops
''' the qualifier written before a trailing dot. The third drops everything up to the first dot
''' after the column. If none applies, the base FixLine decides.
''' </summary>
Public Class CompilerErrorCS0234
    Inherits vbtocsbase.CompilerError

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As vbtocsbase.VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Protected Overrides Function FixLine() As String
        Dim lineLeft As String
        Dim identifier As String
        Dim lineRight As String
        Dim fixedIdent As String
        Dim idx As Integer

        lineLeft = LineBeforeColumn()
        lineRight = LineAfterColumn()
        identifier = Left(lineRight, IdentifierLength(lineRight))
        fixedIdent = ChangeWellKnownIdentifier(identifier)
        If identifier <> fixedIdent Then
            Fixed = True
            ' If the measured identifier is "strings.left", it becomes
            ' "Microsoft.VisualBasic.Strings.Left" because ChangeWellKnownIdentifier compares in
            ' upper case. Everything after the identifier is kept as it was.
            lineLeft = lineLeft & fixedIdent & Mid(lineRight, IdentifierLength(lineRight) + 1)
            Return lineLeft
        End If
        lineLeft = LineBeforeColumn()
        If Right(lineLeft, 1) = "." Then
            Dim idLength As Integer

            idLength = IdentifierLengthBackwords(lineLeft)
            ' The last idLength characters before the column, as measured by
            ' IdentifierLengthBackwords, are cut off, and the text from the column is joined on.
            lineLeft = Left(lineLeft, lineLeft.Length - idLength) & lineRight
            Fixed = True
            Return lineLeft
        End If

        idx = InStr(lineRight, ".")
        If idx > 0 Then
            ' For example, "System.Foo.Bar()" at the column becomes "Foo.Bar()", since Mid starts
            ' just past the first dot.
            lineLeft = lineLeft & Mid(lineRight, idx + 1)
            Fixed = True
            Return lineLeft
        End If
        Return MyBase.FixLine()
    End Function

    Private Function ChangeWellKnownIdentifier(ByVal ident As String) As String
        Dim name As String

        name = ident.ToUpper
        If name = "STRINGS.REPLACE" Then
            Return ("Microsoft.VisualBasic.Strings.Replace")
        ElseIf name = "STRINGS.MID" Then
            Return ("Microsoft.VisualBasic.Strings.Mid")
        ElseIf name = "STRINGS.RIGHT" Then
            Return ("Microsoft.VisualBasic.Strings.Right")
        ElseIf name = "STRINGS.LEFT" Then
            Return ("Microsoft.VisualBasic.Strings.Left")
        Else
            Return (ident)
        End If
    End Function

    Private Function TypeName() As String
        Return ErrorTextWord(5)
    End Function

    Private Function ClassName() As String
        Return ErrorTextWord(14)
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "CS0234"
    End Function
End Class
