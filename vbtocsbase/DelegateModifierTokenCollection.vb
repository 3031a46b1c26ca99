''' <summary>
''' Modifier collection for Delegate declarations.
''' </summary>
Public Class DelegateModifierTokenCollection
    Inherits ModifierTokenCollection
    Public Sub New()
        MyBase.New()
    End Sub
    ''' <summary>
    ''' Hands the token collection and both indexes unchanged to ModifierTokenCollection, which
    ''' selects the range.
    ''' </summary>
    Public Sub New(ByVal tokenCollection As TokenCollection, ByVal startIndex As Integer, ByVal endIndex As Integer)
        MyBase.New(tokenCollection, startIndex, endIndex)
    End Sub
End Class
