''' <summary>
''' The "-=" compound assignment operator.
''' </summary>
Public Class SubtractionEqualsToken
    Inherits AssignmentToken

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Lets callers recognise "-=" through the override.
    ''' </summary>
    Public Overrides Function IsSubtractionEqualsToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() _
        As String
        Get
            ' Visual Basic and C# spell this operator the same way.
            Return "-="
        End Get
    End Property

End Class
