''' <summary>
''' Compound *= assignment token; with no ToCSharp override, AssignmentToken supplies its output.
''' </summary>
Public Class MultiplicationEqualsToken
	Inherits AssignmentToken
	
	
	Public Overrides Function IsMultiplicationEqualsToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "*="
        End Get
    End Property
    
End Class
