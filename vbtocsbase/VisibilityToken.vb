''' <summary>
''' Abstract modifier base that flags every subclass as a visibility token.
''' </summary>
Public MustInherit Class VisibilityToken
    Inherits ModifierToken

#Region "Basic Identification Methods"
    Public Overrides Function IsVisibilityToken() As Boolean
        Return True
    End Function
#End Region
End Class
