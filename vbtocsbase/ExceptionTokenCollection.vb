''' <summary>
''' Plain token range for exception tokens, adding only constructors that forward to
''' TokenCollection.
''' </summary>
Public Class ExceptionTokenCollection
    Inherits TokenCollection
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal tokenCollection As TokenCollection, ByVal startIndex As Integer, ByVal endIndex As Integer)
        MyBase.New(tokenCollection, startIndex, endIndex)
    End Sub
End Class
