''' <summary>
''' Token with no text. Value always reads as an empty string and assignments to it are discarded,
''' while IsBlankToken lets callers detect it.
''' </summary>
Public Class BlankToken
    Inherits Token
#Region " Constructors "
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex)
    End Sub
#End Region

    Public Overrides Function IsBlankToken() As Boolean
        Return True
    End Function

    Public Overrides Property Value() As String
        Get
            Return ""
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

End Class
