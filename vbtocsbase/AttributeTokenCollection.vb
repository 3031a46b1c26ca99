''' <summary>
''' Token collection type for attribute contents. It adds only constructors, one of which copies a
''' start-to-end slice of another collection.
''' </summary>
Public Class AttributeTokenCollection
    Inherits TokenCollection
#Region " Constructors "
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal tokenCollection As TokenCollection, ByVal startIndex As Integer, ByVal endIndex As Integer)
        MyBase.new(tokenCollection, startIndex, endIndex)
    End Sub

#End Region

End Class
