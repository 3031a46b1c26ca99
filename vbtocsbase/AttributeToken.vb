''' <summary>
''' Value token marking text that belongs to an attribute.
''' </summary>
Public Class AttributeToken
    Inherits ValueToken

#Region " Constructors "
    Public Sub New()
        MyBase.New()
    End Sub
    ''' <summary>
    ''' Builds this token from an existing token t; what carries over is up to the ValueToken
    ''' constructor.
    ''' </summary>
    Public Sub New(ByVal t As Token)
        MyBase.New(t)
    End Sub
    ''' <summary>
    ''' Places the token at logicalLineIndex within the given logical line with the given value.
    ''' </summary>
    Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal value As String)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, value)
    End Sub
#End Region

    ''' <summary>
    ''' Lets callers pick out attribute text without a type cast.
    ''' </summary>
    Public Overrides Function IsAttributeToken() As Boolean
        Return True
    End Function
End Class
