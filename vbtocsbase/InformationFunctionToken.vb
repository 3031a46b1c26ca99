''' <summary>
''' Abstract keyword base whose subclasses all report true from IsInformationFunctionToken.
''' </summary>
Public MustInherit Class InformationFunctionToken
    Inherits KeywordToken

    Public Sub New()
        MyBase.new()
    End Sub

    Public Overrides Function IsInformationFunctionToken() As Boolean
        Return True
    End Function
End Class
