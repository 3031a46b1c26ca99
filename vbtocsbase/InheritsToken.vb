''' <summary>
''' Keyword token for Inherits, checked on a line's first token by InheritsLine.Match.
''' InterfaceNameTokenCollection skips it when collecting base names.
''' </summary>
Public Class InheritsToken
    Inherits KeywordToken

    Public Sub New()
        MyBase.new()
    End Sub

    Public Overrides Function IsInheritsToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Inherits"
        End Get
    End Property
End Class
