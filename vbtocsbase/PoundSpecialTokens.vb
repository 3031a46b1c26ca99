''' <summary>
''' Keyword tokens for the preprocessor directives #Region, #If, #ExternalSource, #End, #Else,
''' #ElseIf and #Const. Each class overrides its own Is...Token predicate to return True, so other
''' code can test a token's kind through the base Token without casting, as RegionLine.Match does
''' with IsPoundRegionToken. Keyword returns the VB spelling with its pound sign. None of these
''' classes overrides ToCSharp, so any C# text for them comes from the base class or from the line
''' classes that hold them.
''' </summary>
Public Class PoundRegionToken
    Inherits KeywordToken

    Public Overrides Function IsPoundRegionToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "#Region"
        End Get
    End Property

End Class


Public Class PoundIfToken
    Inherits KeywordToken

    Public Overrides Function IsPoundIfToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "#If"
        End Get
    End Property

End Class

Public Class PoundExternalSourceToken
    Inherits KeywordToken

    Public Overrides Function IsPoundExternalSourceToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "#ExternalSource"
        End Get
    End Property

End Class


Public Class PoundEndToken
    Inherits KeywordToken

    Public Overrides Function IsPoundEndToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "#End"
        End Get
    End Property

End Class


Public Class PoundElseToken
    Inherits KeywordToken

    Public Overrides Function IsPoundElseToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "#Else"
        End Get
    End Property

End Class


''' <summary>
''' Kept separate from PoundElseToken, so #ElseIf and #Else each answer True only to their own
''' predicate.
''' </summary>
Public Class PoundElseIfToken
    Inherits KeywordToken

    Public Overrides Function IsPoundElseIfToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "#ElseIf"
        End Get
    End Property

End Class


Public Class PoundConstToken
    Inherits KeywordToken

    Public Overrides Function IsPoundConstToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "#Const"
        End Get
    End Property

End Class
