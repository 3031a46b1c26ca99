''' <summary>
''' Declares one variable of each literal form (long, hex, octal, suffixed single, exponent, date,
''' continued string), prints most of them, then returns text unless x equals "a=b".
''' </summary>
Module Literals

    Function Values(ByVal x As Object) As String
        Dim big As Long = CLng("5000000000")
        ' -&HF gives -15, and &O17 gives 15.
        Dim hex As Integer = -&HF
        Dim oct As Integer = &O17
        Dim small As Single = 2.5!
        Dim tiny As Double = 1.5E-3
        Dim lorem As Integer = 3
        ' Never assigned, so the default Date is printed.
        Dim stamp As Date
        Dim day As Date = #1/2/2003#
        Dim missing As Boolean = x Is Nothing
        Dim text As String = "a" _
            & "b" & vbCrLf
        Console.WriteLine(big)
        Console.WriteLine(hex)
        Console.WriteLine(oct)
        Console.WriteLine(small)
        Console.WriteLine(tiny)
        Console.WriteLine(lorem)
        Console.WriteLine(stamp)
        Console.WriteLine(day)
        Console.WriteLine(missing)
        If x = "a=b" Then Return ""
        Return text
    End Function

End Module
