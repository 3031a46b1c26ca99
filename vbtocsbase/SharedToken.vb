''' <summary>
''' Modifier token for Shared; it converts to C# static, since both mark members that belong to the
''' type rather than to an instance.
''' </summary>
Public Class SharedToken
    Inherits ModifierToken

    Public Sub New()
        MyBase.New()
    End Sub

    Public Overrides Function IsSharedToken() As Boolean
        Return True
    End Function 'IsSharedToken

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Shared"
        End Get
    End Property 'Keyword

  Public Overrides ReadOnly Property ToCSharp() As String
    Get
      Return "static"
    End Get
  End Property

End Class
