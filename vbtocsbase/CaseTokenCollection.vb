''' <summary>
''' Token collection whose C# text drops a leading Is = when the collection holds exactly three
''' tokens. Is = 3 renders as the third token's C# text alone, and any other contents render as the
''' base collection does.
''' </summary>
Public Class CaseTokenCollection
    Inherits TokenCollection
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal tokenCollection As TokenCollection, ByVal startIndex As Integer, ByVal endIndex As Integer)
        MyBase.New(tokenCollection, startIndex, endIndex)
    End Sub
    Public Overrides ReadOnly Property ToCSharp() As String

        Get
            If Me.ContentsCount = 3 AndAlso Me.FirstToken.IsIsToken AndAlso Me.SecondToken.IsEqualsToken Then
                Return Me.ThirdToken.ToCSharp
            End If
            Return MyBase.ToCSharp
        End Get

    End Property
End Class
