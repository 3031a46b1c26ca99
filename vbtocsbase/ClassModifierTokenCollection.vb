''' <summary>
''' Modifier token collection for class declarations, built empty or from an index range of tokens.
''' </summary>
Public Class ClassModifierTokenCollection
	Inherits ModifierTokenCollection

	Public Sub New()
		MyBase.New()
	End Sub

    Public Sub New(ByVal tokenCollection As TokenCollection, ByVal startIndex As Integer, ByVal endIndex As Integer)
		MyBase.New(tokenCollection, startIndex, endIndex)
	End Sub

End Class
