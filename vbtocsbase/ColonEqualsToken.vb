''' <summary>
''' Token for VB's := operator, treated as an AssignmentToken: Keyword returns ":=",
''' IsColonEqualsToken answers True, and the second constructor passes the containing logical-line
''' token collection and the token's index straight to the base.
''' </summary>
Public Class ColonEqualsToken
	Inherits AssignmentToken

	Public Sub New()
		MyBase.New()
	End Sub

	Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer)
		MyBase.New(logicalLineTokenCollection, logicalLineIndex)
	End Sub

    Public Overrides Function IsColonEqualsToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return ":="
        End Get
    End Property

    ''' <summary>
    ''' The named-argument operator := is emitted as a plain =.
    ''' </summary>
    Public Overrides ReadOnly Property ToCSharp() As String
        Get
            Return "="
        End Get
    End Property
End Class
