''' <summary>
''' Abstract base for Exit lines that leave a whole routine. It reports itself as such and emits a
''' bare C# return, which subclasses may override.
''' </summary>
Public MustInherit Class ExitRoutineLine
    Inherits ExitAggregrateLine

#Region "Constructors"
    Public Sub New()
    End Sub
    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub
#End Region
#Region "ToCSharp"
    Public Overrides ReadOnly Property ToCSharp() As String
        Get
            Return "return;"
        End Get
    End Property
    Public Overrides Function IsExitRoutineLine() As Boolean
        Return True
    End Function
#End Region
End Class
