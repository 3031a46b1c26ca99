''' <summary>
''' Operator token for right shift; it answers True to its own type test and reports &gt;&gt; as its
''' keyword text.
''' </summary>
Public Class RightShiftToken
    Inherits ShiftToken

    Public Sub New()
        MyBase.New()
    End Sub 'New

    Public Overrides Function IsRightShiftToken() As Boolean
        Return True
    End Function 'IsRightShiftToken

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return ">>"
        End Get
    End Property 'Keyword

End Class
