''' <summary>
''' Name token for a Namespace declaration: it reports itself as a namespace name, and its three
''' constructors pass their arguments straight to AggregateNameToken.
''' </summary>
Public Class NamespaceNameToken
	Inherits AggregateNameToken
	
	Public Sub New()
		MyBase.New()
	End Sub

	Public Sub New(ByVal t As Token)
		MyBase.New(t)
	End Sub

	Public Overrides Function IsNamespaceNameToken() As boolean
        Return True
    End Function

    Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal value As String)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, value)
    End Sub

End Class
