''' <summary>
''' Abstract LogicalLine subclass whose constructors forward unchanged to LogicalLine.
''' </summary>
Public MustInherit Class NonAggregateLogicalLine
	Inherits LogicalLine
	Public Sub New()
		MyBase.New()
	End Sub

	Public Sub New(ByVal ul As UndefinedLine)
		MyBase.New(ul)
	End Sub
End Class
