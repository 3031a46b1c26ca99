''' <summary>
''' Rewrites a line flagged with CS1510 when the fix applied just before it was for CS1503. In that
''' case a new declaration line is spliced into the target-line chain ahead of the current line. The
''' argument at the error column is then replaced by the new variable. The splice reads the current
''' TargetLine's previous line, so that line must exist. Any other case falls back to the base
''' FixLine.
''' </summary>
Public Class CompilerErrorCS1510
    Inherits CompilerError

    Public Sub New()
        MyBase.new()
    End Sub
    Public Sub New(ce As CodeDom.Compiler.CompilerError, project As VBProjectFile)
        MyBase.new(ce, project)
    End Sub

    Protected Overrides Function FixLine() As String
        Dim after As String
        Dim before As String
        Dim identifier As String
        Dim appropriateFix As CompilerErrorFix

        Dim rc As String

        after = LineAfterColumn()
        before = LineBeforeColumn()
        ' identifier is the identifier that starts the text at the error column; before and after
        ' split the line at that column.
        identifier = IdentifierStartingAt(after)
        appropriateFix = LastCompilerErrorFix()

        'looking for CS1503 error fix
        If Not IsNothing(appropriateFix) AndAlso appropriateFix.CompilerError.CodeDomError.ErrorNumber = "CS1503" Then
            Dim ce1503 As CompilerErrorCS1503
            ' The cast holds because the fix's error number was just checked to be CS1503.
            ce1503 = CType(appropriateFix.CompilerError, CompilerErrorCS1503)

            Dim newVariable As String
            newVariable = ce1503.FromType & "_literal_" & identifier
            Dim dimLine As String
            ' With a CS1503 type of int and identifier x, this builds int int_literal_x = x; so
            ' the value gets its own variable of that type.
            dimLine = ce1503.FromType & " " & newVariable & " = " & identifier & ";"

            Dim tl As TargetLine
            tl = New TargetLine(dimLine, TargetLine.LogicalLine)
            tl.NextTargetLine = TargetLine
            tl.PreviousTargetLine = TargetLine.PreviousTargetLine
            ' The old predecessor must be relinked before TargetLine.PreviousTargetLine is
            ' overwritten on the next statement, otherwise it could no longer be reached from
            ' here.
            TargetLine.PreviousTargetLine.NextTargetLine = tl
            TargetLine.PreviousTargetLine = tl

            VBFile().TargetLines.PackLines()

            ' Drops the identifier from the front of after: before f(, after x, y) and identifier
            ' x give f(int_literal_x, y).
            rc = before & newVariable & Right(after, after.Length - identifier.Length)
            Fixed = True
            Return rc
        End If

        Return MyBase.FixLine()
    End Function

    ''' <summary>
    ''' Example: a(b,c),d returns 6, the length of a(b,c); the inner comma is skipped because the
    ''' paren depth is 1 there.
    ''' </summary>
    Private Function ArgLength(s As String) As Integer
        'returns the number of chars until argument ends
        'either a close paren, or a comma, or the end of the string
        Dim i As Integer
        Dim rc As Integer
        Dim parenCount As Integer

        rc = 0
        parenCount = 0
        For i = 0 To s.Length - 1
            Select Case s(i)
                Case "("c
                    parenCount += 1
                    rc += 1
                Case ")"c
                    parenCount -= 1
                    ' A close paren with no matching open paren in s ends the argument without
                    ' being counted.
                    If parenCount = -1 Then
                        Return rc
                    End If
                    rc += 1
                Case ","c
                    If parenCount = 0 Then
                        Return rc
                    End If
                    rc += 1
                Case Else
                    rc += 1
            End Select
        Next

        Return rc
    End Function
    Private Function ArgumentNumber() As Integer
        Return CInt(ErrorTextWord(1))
    End Function

    Private Function FromType() As String
        Return ErrorTextWord(5)
    End Function
    Private Function ToType() As String
        Return ErrorTextWord(7)
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "CS1510"
    End Function
End Class
