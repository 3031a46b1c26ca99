''' <summary>
''' Abstract base for variable type keyword tokens, marking every subclass through its
''' identification override.
''' </summary>
Public MustInherit Class VBVariableTypeToken
    Inherits KeywordToken

#Region "Basic Identification Methods"
    ''' <summary>
    ''' Subclasses inherit this answer unless they override it.
    ''' </summary>
    Public Overrides Function IsVBVariableTypeToken() As Boolean
        Return True
    End Function

#End Region
#Region "IToken Properties"
    Public Overrides ReadOnly Property Keyword() As System.String
        Get
            Return "Overloads"
        End Get
    End Property
#End Region
End Class
