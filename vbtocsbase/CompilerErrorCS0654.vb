''' <summary>
''' Turns a CS0654 method reference into a call. The name is the second word of the error text with
''' its quotes removed, cut at its first "(" and reduced to its last dotted segment. FixLine copies
''' the line up to that name. A following [...] index then becomes (...), or "()" is appended when
''' there are no brackets.
''' </summary>
Public Class CompilerErrorCS0654
    Inherits vbtocsbase.CompilerError

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As vbtocsbase.VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Protected Overrides Function FixLine() As String
        Dim afterColumnLine As String
        Dim idx As Integer
        Dim builder As System.Text.StringBuilder
        Dim method As String
        Dim c As Char

        afterColumnLine = LineAfterColumn()
        method = MethodName()
        idx = InStr(afterColumnLine, method)
        builder = New System.Text.StringBuilder

        ' Column() and idx are both 1-based, so the name starts at line position Column() + idx -
        ' 1. Everything before it is therefore Column() + idx - 2 characters.
        builder.Append(Left(LineText(), Column() + idx - 2))
        builder.Append(method)

        ' Mid is 1-based, so position idx + method.Length is the character right after the name.
        ' That "[" is replaced by the "(" appended next.
        If Mid(afterColumnLine, idx + method.Length, 1) = "[" Then
            builder.Append("(")
            Dim level As Integer = 0
            ' Chars is 0-based, so the loop starts on the character after "[". level counts nested
            ' brackets, and the "]" that takes it to -1 is the match, which is written as ")".
            For idx = idx + method.Length To afterColumnLine.Length - 1
                c = afterColumnLine.Chars(idx)
                If c = "["c Then
                    level = level + 1
                    builder.Append(c.ToString)
                ElseIf c = "]"c Then
                    level = level - 1
                    If level = -1 Then
                        builder.Append(")")
                        Exit For
                    End If
                    builder.Append(c.ToString)
                Else
                    builder.Append(c.ToString)
                End If
            Next idx
            ' idx is now the 0-based index of that "]", so Mid from idx + 2 resumes just after it.
            ' For example, "Items[i];" becomes "Items(i);".
            builder.Append(Mid(afterColumnLine, idx + 2))
        Else
            builder.Append("()")
            ' Without brackets, "Count;" becomes "Count();".
            builder.Append(Mid(afterColumnLine, idx + method.Length))
        End If

        Fixed = True
        Return builder.ToString
    End Function

    Private Function MethodName() As String
        Dim words() As String
        Dim name As String
        Dim idx As Integer
        Dim parts() As String

        words = Split(ErrorText, " ")
        name = Replace(words(1), "'", "")
        idx = InStr(name, "(")
        name = Left(name, idx - 1)
        parts = Split(name, ".")
        name = parts(UBound(parts))
        Return name
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "CS0654"
    End Function
End Class
