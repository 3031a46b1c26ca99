''' <summary>
''' Modifier token collection for Declare lines, built over an index range of a line's tokens by the
''' base constructor.
''' </summary>
Public Class ExternalMethodModifierTokenCollection
    Inherits ModifierTokenCollection
#Region "Constructors"
    Public Sub New()
    End Sub
    Public Sub New(ByVal tokenCollection As TokenCollection, ByVal startIndex As Integer, ByVal endIndex As Integer)
        MyBase.New(tokenCollection, startIndex, endIndex)
    End Sub
#End Region
End Class
