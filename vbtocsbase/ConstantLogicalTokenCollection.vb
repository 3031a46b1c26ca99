''' <summary>
''' Holds the tokens of a conditional-compilation condition and renders them as a C# preprocessor
''' expression. ToCSharp maps the tokens to text parts, then joins the parts with single spaces.
''' </summary>
Public Class ConstantLogicalTokenCollection
    Inherits TokenCollection
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal tokenCollection As TokenCollection, ByVal startIndex As Integer, _
        ByVal endIndex As Integer)
        MyBase.New(tokenCollection, startIndex, endIndex)
    End Sub

    Public Overrides ReadOnly Property ToCSharp() As String
        Get
            Dim parts As New ArrayList
            Dim i As Integer
            For i = 0 To ContentsCount - 1
                Dim st As Token = Contents(i)
                ' DEBUG and TRACE are matched case-insensitively and written in upper case; And
                ' and Or become && and ||.
                If st.Value.ToUpper = "DEBUG" Then
                    parts.Add("DEBUG")
                ElseIf st.Value.ToUpper = "TRACE" Then
                    parts.Add("TRACE")
                ElseIf st.IsAndToken Then
                    parts.Add("&&")
                ElseIf st.IsOrToken Then
                    parts.Add("||")
                ElseIf i < ContentsCount - 1 AndAlso st.IsEqualsToken() Then
                    If st.NextLogicalToken.IsTrueToken Then
                        i += 1
                    ElseIf st.NextLogicalToken.IsFalseToken Then
                        i += 1
                        ' Inserts ! before the last part added; e.g. DEBUG = False And TRACE gives
                        ' ! DEBUG && TRACE, which the final replace turns into !DEBUG && TRACE.
                        parts.Insert(parts.Count - 1, "!")
                    Else
                        ' C# symbols can't be compared with a value, so the symbol stands alone.
                        i += 1
                    End If
                Else
                    parts.Add(st.ToCSharp)
                End If
            Next
            Dim s As String = ""
            For Each token As String In parts
                If s = "" Then
                    s = token
                Else
                    s += " " + token
                End If
            Next
            s = Replace(s, "! ", "!")
            Return s
        End Get
    End Property
End Class
