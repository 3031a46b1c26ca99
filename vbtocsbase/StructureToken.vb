''' <summary>
''' Keyword token for Structure, the token type that StructureLine.Match and StructureLine's
''' identifying type look for.
''' </summary>
Public Class StructureToken
    Inherits KeywordToken

    Public Overrides Function IsStructureToken() As Boolean
        Return True
    End Function
    Public Overrides ReadOnly Property Keyword() _
        As String
        Get
            Return "Structure"
        End Get
    End Property

End Class
