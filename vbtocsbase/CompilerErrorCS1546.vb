Public Class CompilerErrorCS1546
    Inherits CompilerError
    Public Sub New()
        MyBase.new()
    End Sub
    Public Sub New(ce As CodeDom.Compiler.CompilerError, project As VBProjectFile)
        MyBase.new(ce, project)
    End Sub

    ''' <summary>
    ''' Turns an indexer-style "[...]" after the column into a call with parentheses. If there is no
    ''' bracket, or no dot before it, the base fix is used.
    ''' </summary>
    Protected Overrides Function FixLine() As String
        'get the bit after the column in question
        Dim after As String
        Dim c As Char
        Dim i, n As Integer
        Dim r As String
        Dim bracket As Integer

        after = LineAfterColumn()
        'look for the open bracket
        'to find where to stick the open paren
        n = InStr(after, "[")
        If n = 0 Then
            Return MyBase.FixLine
        End If

        ' n is 1-based from InStr, so after(n) is the 0-based character just past the bracket.
        Mid(after, n, 1) = "("
        bracket = 0
        ' Nested brackets raise the count. The first "]" that takes it to -1 is the match, and Mid
        ' needs the 1-based i + 1.
        For i = n To after.Length - 1
            c = after(i)
            If c = "["c Then
                bracket += 1
            End If
            If c = "]"c Then
                bracket -= 1
                If bracket = -1 Then
                    'must be closing paren
                    Mid(after, i + 1, 1) = ")"
                    Exit For
                End If
            End If
        Next

        'ought to look left to see whether it's an external reference
        i = -1
        ' The end value is fixed when the loop starts, so after the loop n is again the bracket's
        ' position. i is the 1-based position of the last dot before it, or -1 if there is none.
        For n = 0 To n - 1
            c = after(n)
            If c = "."c Then
                'the char after this is where we need to
                'stick our method access
                i = n + 1
            End If
        Next
        If i = -1 Then
            Return MyBase.FixLine
        End If

        'so can do the insertion
        r = LineBeforeColumn() & Left(after, i - 1) & "." & AccessorMethodName() & "("
        r = r & Right(after, after.Length - n)

        Fixed = True
        Return r
    End Function

    Private Function AccessorMethodName() As String
        Dim n As Integer
        Dim r As String

        ' Takes the 16th word of the error text, cuts it at "(", and keeps the part after the last
        ' dot. For example, "A.B.get_X(int)" gives "get_X".
        r = ErrorTextWord(16)

        'might be an open paren
        n = InStr(r, "(")
        If n > 0 Then
            r = Left(r, n - 1)
        End If
        Do
            n = InStr(r, ".")
            If n <= 0 Then
                Exit Do
            End If
            r = Right(r, r.Length - n)
        Loop

        Return r
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "CS1546"
    End Function
End Class
