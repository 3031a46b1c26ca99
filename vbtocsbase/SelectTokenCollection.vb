''' <summary>
''' Token range holding the expression of a Select line; SelectLine.Parse cuts it out of the line's
''' tokens.
''' </summary>
Public Class SelectTokenCollection
    Inherits TokenCollection

    Public Sub New()
        MyBase.New()
    End Sub 'New

    Public Sub New(ByVal tokenCollection As TokenCollection, _
                   ByVal startIndex As Integer, _
                   ByVal endIndex As Integer)
        MyBase.New(tokenCollection, startIndex, endIndex)
    End Sub 'New

End Class
