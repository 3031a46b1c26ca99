''' <summary>
''' Token collection for collection expressions, built empty or as an index range copied from
''' another token collection.
''' </summary>
Public Class CollectionExpressionTokenCollection
	Inherits TokenCollection

	Public Sub New()
		MyBase.New()
	End Sub

	Public Sub New(ByVal tokenCollection As TokenCollection, ByVal startIndex As Integer, ByVal endIndex As Integer)
		MyBase.New(tokenCollection, startIndex, endIndex)
	End Sub

End Class
