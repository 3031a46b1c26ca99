''' <summary>
''' Abstract keyword token shared by the Boolean value keywords, marked by IsBooleanValueToken.
''' </summary>
Public MustInherit Class BooleanValueToken
    Inherits KeywordToken

#Region " Constructors "
    Public Sub New()
        MyBase.New()
    End Sub

#End Region

    Public Overrides Function IsBooleanValueToken() As Boolean
        Return True
    End Function
End Class
