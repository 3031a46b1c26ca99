''' <summary>
''' Holds the Implements keyword token, which identifies itself through IsImplementsToken and is
''' checked on a line's first token by ImplementsLine.Match. It also holds a plain collection built
''' from an index range of another token collection.
''' </summary>
Public Class ImplementsTokenCollection
    Inherits TokenCollection

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal tokenCollection As TokenCollection, ByVal startIndex As Integer, ByVal endIndex As Integer)
        MyBase.New(tokenCollection, startIndex, endIndex)
    End Sub
End Class

Public Class ImplementsToken
    Inherits KeywordToken

    Public Sub New()
        MyBase.new()
    End Sub

    Public Overrides Function IsImplementsToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Keyword = "Implements"
        End Get
    End Property

End Class
