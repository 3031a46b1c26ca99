''' <summary>
''' Token range for a delegate, converted to C# without a leading AddressOf.
''' </summary>
Public Class DelegateTokenCollection
    Inherits TokenCollection
#Region "New"
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal tokenCollection As TokenCollection, ByVal startIndex As Integer, ByVal endIndex As Integer)
        MyBase.New(tokenCollection, startIndex, endIndex)
    End Sub
#End Region
#Region "Convert"
    Public Overrides ReadOnly Property ToCSharp() As String
        Get
            ' For "AddressOf Foo" only the second token's C# is returned; with no second token, or
            ' with no AddressOf first, the base conversion of the whole range applies.
            If FirstToken.IsAddressOfToken Then
                Dim t As Token = SecondToken
                If IsNothing(t) Then Return MyBase.ToCSharp
                Return t.ToCSharp
            Else
                Return MyBase.ToCSharp
            End If
        End Get
    End Property
#End Region

End Class
