''' <summary>
''' Base for keyword tokens. Each subclass supplies its fixed Keyword text, which here also serves
''' as ToString and as Value.
''' </summary>
Public MustInherit Class KeywordToken
    Inherits Token
    Public MustOverride ReadOnly Property Keyword() As String


    Public Overrides Function IsKeywordToken() As Boolean
        Return True
    End Function

    Sub New()
    End Sub

    Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex)
    End Sub

    Public Overrides Function ToString() As String
        Return Keyword
    End Function

    ''' <summary>
    ''' Value always returns Keyword, and assignments are ignored, so setting Value leaves a keyword
    ''' token unchanged.
    ''' </summary>
    Public Overrides Property Value() As String
        Get
            Return Keyword
        End Get
        Set(ByVal Value As String)
            'nop
        End Set
    End Property
End Class
