''' <summary>
''' Abstract base for converter objects; it adds no fields or members, and its constructor does
''' nothing.
''' </summary>
Public MustInherit Class Classifier
    Inherits VBConverterObject
#Region " Fields "
#End Region 'Fields

#Region " Constructors "
    Public Sub New()
    End Sub

#End Region 'Constructors

#Region " Properties "
#End Region

#Region " Shared Methods "
#End Region

#Region " Member Functions "

#End Region

End Class
