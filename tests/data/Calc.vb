''' <summary>
''' Small conversion routines that rely on implicit String-to-Integer and Integer-to-String
''' assignment and on And applied to Object operands.
''' </summary>
Module Calc

    Function Parse(ByVal s As String) As Integer
        Dim n As Integer = s
        Return n
    End Function

    Function Label(ByVal n As Integer) As String
        Dim s As String = n
        Return s
    End Function

    Function Mask(ByVal a As Object, ByVal b As Object) As Object
        Return a And b
    End Function

End Module
