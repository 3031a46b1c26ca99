''' <summary>
''' Token range holding the expression after Return; ReturnLine.Parse builds it and the
''' StatementTokenCollection conversion renders it.
''' </summary>
Public Class ReturnTokenCollection
    Inherits StatementTokenCollection

    Public Sub New()
        MyBase.New()
    End Sub 'New

    Public Sub New(ByVal tokenCollection As TokenCollection, _
                   ByVal startIndex As Integer, _
                   ByVal endIndex As Integer)
        MyBase.New(tokenCollection, startIndex, endIndex)
    End Sub 'New

End Class
