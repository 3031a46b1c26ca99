''' <summary>
''' Token collection for numeric tokens; both constructors forward unchanged to TokenCollection over
''' the given index range.
''' </summary>
Public Class NumericTokenCollection
    Inherits TokenCollection

    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal tokenCollection As TokenCollection, ByVal startIndex As Integer, ByVal endIndex As Integer)
        MyBase.New(tokenCollection, startIndex, endIndex)
    End Sub
End Class
