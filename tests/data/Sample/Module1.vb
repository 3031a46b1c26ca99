''' <summary>
''' Main sums the name lengths, prints a category for each name, then builds a Shape and attaches a
''' Watcher, so setting Sides raises an event that the Watcher counts.
''' </summary>
Module Module1

    Sub Main()
        Dim names() As String = {"circle", "square", "triangle"}
        Dim total As Integer = 0
        Dim i As Integer
        For i = 0 To names.Length - 1
            ' circle, square and triangle give 6 + 6 + 8 = 20.
            total = total + names(i).Length
        Next
        Dim name As String
        For Each name In names
            Console.WriteLine(Describe(name))
        Next
        Array.Sort(names)
        Dim list As New ArrayList
        list.Add(total)
        Dim s As New Shape("square", 4)
        Console.WriteLine(s.Area())
        Dim w As New Watcher
        w.Watch(s)
        s.Sides = 6
    End Sub

    Function Describe(ByVal name As String) As String
        Select Case name
            Case "circle"
                Return "round"
            Case "square", "triangle"
                Return "angular"
            Case Else
                Return "unknown"
        End Select
    End Function

End Module
