''' <summary>
''' Main prints "many" because its local count of 3 exceeds 2.
''' </summary>
Module Module1

    Sub Main()
        Dim count As Integer = 3
        If count > 2 Then
            Console.WriteLine("many")
        End If
    End Sub

End Module
