''' <summary>
''' An identifier reference token collection used to hold type name tokens.
''' </summary>
Public Class TypeNameTokenCollection
    Inherits IdentifierReferenceTokenCollection

    Public Sub New()
        MyBase.New()
    End Sub
End Class
