''' <summary>
''' Modifiers before Enum, created by EnumLine.CreateModifierCollection.
''' </summary>
Public Class EnumModifierTokenCollection
    Inherits ModifierTokenCollection
#Region "New"
    Public Sub New()
        MyBase.New()
    End Sub
    ''' <summary>
    ''' Forwards the token collection and both indexes unchanged to ModifierTokenCollection, adding
    ''' no logic of its own.
    ''' </summary>
    Public Sub New(ByVal tokenCollection As TokenCollection, ByVal startIndex As Integer, ByVal endIndex As Integer)
        MyBase.New(tokenCollection, startIndex, endIndex)
    End Sub
#End Region
End Class
