''' <summary>
''' Token for the line-continuation character: its keyword is the underscore and it reports itself
''' as a continuation token; both constructors pass straight to the special-character base.
''' </summary>
Public Class LineContinuationToken
    Inherits SpecialCharacterToken

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex)
    End Sub

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "_"
        End Get
    End Property

    Public Overrides Function IsLineContinuationToken() As Boolean
        Return True
    End Function

End Class
