''' <summary>
''' An Exit Function line that reports itself as one and emits a C# return statement that fits the
''' enclosing routine.
''' </summary>
Public Class ExitFunctionLine
    Inherits ExitRoutineLine

#Region "Constructors"
    Public Sub New()
    End Sub
    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub
#End Region
#Region "Class Methods"
    Public Overrides Function IsExitFunctionLine() As Boolean
        Return True
    End Function
#End Region
#Region "ToCSharp"
    Public Overrides ReadOnly Property ToCSharp() As String
        Get
            Dim rline As RoutineLineAbstract = ContainingRoutineLine
            ' A containing routine that is not a function gets a bare return.
            If rline.IsFunctionLine Then
                Dim f As FunctionLine
                Dim t As String
                f = rline
                ' A function that keeps a returnValue variable returns it on exit. Otherwise the
                ' default value for the function's C# type text is returned.
                If f.GenerateReturnVariable Then Return "return returnValue;"
                t = f.Type.ToCSharp
                Return "return " & DefaultValueForType(t) & ";"
            Else
                Return "return;"
            End If
        End Get
    End Property
    Public Overloads Overrides Function GeneratedLabel() As String
        Return "endOfFunction:"
    End Function
#End Region
End Class
