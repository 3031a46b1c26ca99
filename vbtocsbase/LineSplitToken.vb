''' <summary>
''' Token for the statement separator: its keyword is the colon and it reports itself as a
''' line-split token; both constructors pass straight to the special-character base.
''' </summary>
Public Class LineSplitToken
    Inherits SpecialCharacterToken

    Public Sub New()
        MyBase.New()
    End Sub

    Public Overrides Function IsLineSplitToken() As Boolean
        Return True
    End Function

    Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex)
    End Sub


    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return ":"
        End Get
    End Property
End Class
