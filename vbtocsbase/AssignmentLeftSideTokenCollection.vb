''' <summary>
''' Left-hand side of an assignment. Its C# text has all parentheses removed, and MidArguments
''' splits a Mid(...) target into its argument slices for the Mid-statement conversion.
''' </summary>
Public Class AssignmentLeftSideTokenCollection
    Inherits TokenCollection
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal tokenCollection As TokenCollection, ByVal startIndex As Integer, ByVal endIndex As Integer)
        MyBase.New(tokenCollection, startIndex, endIndex)
    End Sub

    Public Function MidArguments() As System.Collections.ArrayList
        Dim l As New System.Collections.ArrayList
        ' A target that does not start with Mid or Mid$ yields an empty list.
        If Not Me.FirstLogicalToken.Value.ToUpper = "MID" And Not Me.FirstLogicalToken.Value.ToUpper = "MID$" Then
            Return l
        End If
        l.Add(New TokenCollection(Me, 2, 2)) ' Add the string variable name first
        Dim i As Integer = 0
        Dim t As Token = Me.FifthLogicalToken
        Dim parenLevel As Integer = 0
        Dim hitEndParen As Boolean = False
        ' Scans for the comma that ends the start argument at depth 0. A closing paren that takes
        ' the depth to -1 closes the Mid call, so there is no length argument. For Mid(s, 3) the
        ' scan stops at ")" with i = 1.
        Do Until parenLevel = 0 And t.IsCommaToken
            i += 1
            t = t.NextLogicalToken
            If IsNothing(t) Then
                Exit Do
            End If
            If t.IsLeftParenToken Then parenLevel += 1
            If t.IsRightParenToken Then
                parenLevel -= 1
                If parenLevel = -1 Then
                    hitEndParen = True
                    Exit Do
                End If
            End If
        Loop
        ' The start argument runs from position 4 to 3 + i. For Mid(s, 3, 2) the scan stops at the
        ' comma with i = 1, so the slice is 4..4, which is "3".
        l.Add(New TokenCollection(Me, 4, 3 + i))
        If hitEndParen Then
            Return l
        End If
        ' i + 5 is the position just after the comma. For Mid(s, 3, 2) that is 6, the "2".
        Dim p As Integer = i + 5
        i = p
        t = CType(Me.Contents(p), Token)
        parenLevel = 0
        ' Scans forward to the paren that closes the Mid call. Nested parens raise the depth, so
        ' an inner ")" does not end the scan.
        Do Until parenLevel = -1 And t.IsRightParenToken
            i += 1
            t = t.NextLogicalToken
            If IsNothing(t) Then
                Exit Do
            End If
            If t.IsLeftParenToken Then parenLevel += 1
            If t.IsRightParenToken Then
                parenLevel -= 1
            End If
        Loop
        ' The length argument runs from p up to the token before the closing paren. For Mid(s, 3,
        ' 2) that is 6..6, the "2".
        l.Add(New TokenCollection(Me, p, i - 1))
        Return l
    End Function


    ''' <summary>
    ''' Strings.Replace returns Nothing for an empty input, so each check turns that case into an
    ''' empty string.
    ''' </summary>
    Public Overrides ReadOnly Property ToCSharp() As String
        Get
            Dim s As String = MyBase.toCSharp
            s = Replace(s, "(", "")
            If IsNothing(s) Then Return ""

            s = Replace(s, ")", "")
            If IsNothing(s) Then Return ""

            Return s
        End Get
    End Property
End Class
