''' <summary>
''' Token collection for a Handles clause; both constructors only pass through to TokenCollection.
''' </summary>
Public Class HandlesClauseTokenCollection
    Inherits TokenCollection

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal tokenCollection As TokenCollection, ByVal startIndex As Integer, ByVal endIndex As Integer)
        MyBase.New(tokenCollection, startIndex, endIndex)
    End Sub

End Class
