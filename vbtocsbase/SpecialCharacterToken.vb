''' <summary>
''' Abstract base for keyword tokens made of special characters. A subclass can be created bare or
''' at an index in a logical line's token collection.
''' </summary>
Public MustInherit Class SpecialCharacterToken
    Inherits KeywordToken

#Region "Constructors"

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, _
                   ByVal logicalLineIndex As Integer)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex)
    End Sub

#End Region

    Public Overrides Function IsSpecialCharacterToken() As Boolean
        Return True
    End Function 'IsSpecialCharacterToken

End Class
