''' <summary>
''' Token that opens a VB attribute block; its C# text is "[".
''' </summary>
Public Class AttributeStartToken
    Inherits SpecialCharacterToken
    Public Overrides Function IsAttributeStartToken() As Boolean
        Return True
    End Function
    Public Sub New()
        MyBase.new()
    End Sub
    Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex)
    End Sub
    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "< <"
        End Get
    End Property

    Public Overrides ReadOnly Property ToCSharp() As String
        Get
            Return "["
        End Get
    End Property

    ''' <summary>
    ''' Value is always "&lt;" and the setter discards anything assigned, so the token's text cannot
    ''' be changed.
    ''' </summary>
    Public Overrides Property Value() As String
        Get
            Return "<"
        End Get
        Set(ByVal Value As String)

        End Set
    End Property
End Class
