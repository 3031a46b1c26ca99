''' <summary>
''' Abstract keyword token base that adds only a parameterless constructor.
''' </summary>
Public MustInherit Class VbConstantToken
    Inherits KeywordToken

    Sub New()

        MyBase.New()

    End Sub

End Class 'VbConstantToken
