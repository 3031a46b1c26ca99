''' <summary>
''' Modifier collection for Structure declarations; the range constructor passes the source tokens
''' and the start and end indexes to the base.
''' </summary>
Public Class StructureModifierTokenCollection
    Inherits ModifierTokenCollection


    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal tokenCollection As TokenCollection, ByVal startIndex As Integer, ByVal endIndex As Integer)
        MyBase.New(tokenCollection, startIndex, endIndex)
    End Sub

End Class
