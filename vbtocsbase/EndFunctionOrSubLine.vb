''' <summary>
''' Shared base for End Function and End Sub lines, deciding whether the closing line is converted.
''' </summary>
Public MustInherit Class EndFunctionOrSubLine
    Inherits EndRoutineLine
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub
#Region "Tests"
    Public Overrides Function IsEndFunctionOrSubLine() As Boolean
        Return True
    End Function
#End Region
#Region "Convert"
    Public Overrides ReadOnly Property ShouldConvertToCSharp() As Boolean
        Get
            If IsNothing(StartingLine) Then Return True
            ' A routine flagged as external gets no C# closing line; with no starting line found,
            ' conversion goes ahead.
            If CType(StartingLine, RoutineLineAbstract).IsExternalRoutine Then
                Return False
            End If
            Return True
        End Get
    End Property
#End Region
End Class
