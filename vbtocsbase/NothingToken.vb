''' <summary>
''' Nothing converts to C# null; the parameterless constructor calls MyBase.New() implicitly.
''' </summary>
Public Class NothingToken
    Inherits KeywordToken

    ''' <summary>
    ''' Overrides the base type test so code holding a plain Token can recognise Nothing.
    ''' </summary>
    Public Overrides Function IsNothingToken() As Boolean
        Return True
    End Function

    ''' <summary>
    ''' The keyword as written in Visual Basic source; ToCSharp below gives its C# output.
    ''' </summary>
    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Nothing"
        End Get
    End Property

    Public Sub New()
    End Sub

	''' <summary>
	''' Passes the token's owning line and position straight to the base constructor.
	''' </summary>
	Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer)
		MyBase.New(logicalLineTokenCollection, logicalLineIndex)
    End Sub

	Public Overrides ReadOnly Property ToCSharp() As String
		Get
            Return "null"
		End Get
    End Property
End Class
