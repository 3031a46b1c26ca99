''' <summary>
''' Main sets the module-level count to 2 only when it already exceeds 1.
''' </summary>
Module Module1
    Dim count As Integer = 0
    Sub Main()
        If count > 1 Then
            count = 2
        End If
    End Sub
End Module
