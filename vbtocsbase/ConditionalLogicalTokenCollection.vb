''' <summary>
''' A TokenCollection subtype that adds only a distinct type.
''' </summary>
Public Class ConditionalLogicalTokenCollection
    Inherits TokenCollection

    Public Sub New()
        MyBase.New()
    End Sub

End Class
