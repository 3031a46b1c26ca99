''' <summary>
''' Small functions, each built around a different control-flow shape: Select Case with multiple,
''' nested, relational and empty cases, Exit Do from inside a For, a negative Step closed by a
''' combined Next, For Each, single-line If/Else, and Catch clauses with an existing variable or a
''' When filter. No function calls another, and no state is shared between them.
''' </summary>
Module Blocks

    Function Multi(ByVal n As Integer) As Integer
        Select Case n
            Case 1
                Return 1
            ' Both 2 and 3 add one before the final multiply: Multi(2) is 27, Multi(1) is 1,
            ' Multi(5) is 45.
            Case 2, 3
                n = n + 1
        End Select
        Return n * 9
    End Function

    Function Nested(ByVal n As Integer, ByVal limit As Integer) As Integer
        Select Case n
            Case 1
                Select Case limit
                    Case 2
                        Return 3
                End Select
            ' Only the first matching Case runs, so Nested(1, 1) takes the outer Case 1, finds no
            ' inner match and returns 5, not 4.
            Case limit
                Return 4
        End Select
        Return 5
    End Function

    Function Grade(ByVal n As Integer) As Integer
        Select Case n
            ' Relational form; it matches only when n is 6.
            Case = 5 + 1
                Return 1
            Case Else
                Return 0
        End Select
    End Function

    Function Pick(ByVal n As Integer, ByVal limit As Integer) As Integer
        Select Case n
            ' An empty Case still claims the match: Pick(0, 0) returns 2 because Case 0 is never
            ' reached.
            Case limit
            Case 0
                Return 1
        End Select
        Return 2
    End Function

    Function Loops(ByVal n As Integer) As Integer
        Dim i As Integer
        Dim j As Integer
        Do
            For i = 1 To n
                ' Exit Do leaves the outer loop, because the inner Do begins after it; Loops(3)
                ' returns 4 and Loops(2) returns 5.
                If i = 3 Then Exit Do
                Do
                    j = j + 1
                Loop Until j > 2
            Next
            n = n - 1
        Loop While n > 0
        Return j
    End Function

    Function Grid(ByVal n As Integer) As Integer
        Dim i As Integer
        Dim j As Integer
        Dim t As Integer
        For i = n To 1 Step -2
            For j = 1 To n
                t = t + i * j
        Next j, i
        Return t
    End Function

    Function Count(ByVal items As ArrayList) As Integer
        Dim n As Integer
        For Each thing In items
            n = n + 1
        Next
        ' Three items give 4; an empty list gives -1.
        If n > 2 Then n = n + 1 Else n = n - 1
        Return n
    End Function

    Function Safe(ByVal n As Integer) As Integer
        Dim ex As Exception
        Try
            Return 10 \ n
        Catch ex
            Return 0
        End Try
    End Function

    Function Filtered(ByVal n As Integer) As Integer
        Try
            Return 10 \ n
        Catch ex As DivideByZeroException When n = 0
            Return -1
        End Try
    End Function

End Module
