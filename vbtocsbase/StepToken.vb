''' <summary>
''' Keyword token for Step; it answers True to its own type test and reports Step as its keyword
''' text.
''' </summary>
Public Class StepToken
    Inherits KeywordToken

    Public Sub New()
        MyBase.New()
    End Sub

    Public Overrides Function IsStepToken() As Boolean
        Return True
    End Function 'IsStepToken

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Step"
        End Get
    End Property 'Keyword

End Class
