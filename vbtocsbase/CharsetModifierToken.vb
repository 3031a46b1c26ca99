''' <summary>
''' Abstract keyword token for charset modifiers; each subclass answers True to
''' IsCharsetModifierToken.
''' </summary>
Public MustInherit Class CharsetModifierToken
    Inherits KeywordToken

#Region " Fields "
#End Region 'Fields

    Public Sub New()
        MyBase.New()
    End Sub

    Public Overrides Function IsCharsetModifierToken() As Boolean
        Return True
    End Function

#Region " Constructors "
#End Region
End Class
