''' <summary>
''' Common base for the Get and Set lines inside a Property block.
''' </summary>
Public MustInherit Class PropertyGetOrSetLine
    Inherits AggregateLogicalLine
#Region "Constructors"
    Public Sub New()
    End Sub

    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

#End Region

End Class
