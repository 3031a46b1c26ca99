''' <summary>
''' Collection type for conversion problems, adding nothing to its base.
''' </summary>
Public Class ConversionProblemCollection

	Inherits VBConverterObjectCollection
    Public Sub New()
        MyBase.New()
    End Sub

End Class
