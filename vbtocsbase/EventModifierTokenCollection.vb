''' <summary>
''' Modifier collection for an Event line, taking the token range before the Event keyword.
''' </summary>
Public Class EventModifierTokenCollection
    Inherits ModifierTokenCollection
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal tokenCollection As TokenCollection, ByVal startIndex As Integer, ByVal endIndex As Integer)
        MyBase.New(tokenCollection, startIndex, endIndex)
    End Sub
End Class
