''' <summary>
''' Token range holding a #Const expression; the second constructor builds it from the tokens of an
''' existing collection between startIndex and endIndex.
''' </summary>
Public Class ConditionalConstantExpressionTokenCollection
    Inherits TokenCollection


    Public Sub New()
        MyBase.new()
    End Sub
    Public Sub New(tokenCollection As TokenCollection, startIndex As Integer, endIndex As Integer)
        MyBase.new(tokenCollection, startIndex, endIndex)
    End Sub
End Class
