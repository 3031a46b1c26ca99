Public Class CommentToken
	Inherits ValueToken

	Public Sub New()
		MyBase.New()
	End Sub
    ''' <summary>
    ''' Initializes a new comment token based on a Token object.
    ''' </summary>
    ''' <param name="t">The Token object to base the new token on.</param>
    Public Sub New(ByVal t As Token)
        MyBase.New(t)
    End Sub

    Public Overrides Function IsCommentToken() As Boolean
        Return True
    End Function

	Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal value As String)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, value)
    End Sub

	''' <summary>
	''' Emits Value after //, so the comment ends at the first line break in Value.
	''' </summary>
	Public Overrides ReadOnly Property ToCSharp() As String
		Get
			Return "//" & Value
		End Get
	End Property
End Class
