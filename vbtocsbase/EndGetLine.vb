''' <summary>
''' Closing line of a property Get, converted to a C# closing brace.
''' </summary>
Public Class EndGetLine
    Inherits EndRoutineLine
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub
#Region "Convert"
    Public Overrides ReadOnly Property ClosesLine() As Type
        Get
            Return GetType(PropertyGetLine)
        End Get
    End Property
    Public Overrides ReadOnly Property ToCSharp() As String
        Get
            Dim pl As PropertyGetLine = StartingLine
            ' As with End Function, "return returnValue;" is added before the brace when a
            ' generated return variable is in use and the previous significant line is neither a
            ' Return nor any Exit line.
            If pl.GenerateReturnVariable Then
                Dim ll As LogicalLine = PreviousSigificantLine
                If Not ll.IsReturnLine And Not ll.IsExitAggregateLine Then
                    Return "return returnValue;" & vbNewLine & "}"
                End If
            End If
            Return "}"
        End Get
    End Property
#End Region
End Class
