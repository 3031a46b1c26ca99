''' <summary>
''' Represents the VB concatenation operator &amp; and writes it as C# +. The second constructor
''' places the token at a given index in a logical line's token collection.
''' </summary>
Public Class ConcatenationToken
    Inherits OperatorToken
    Public Sub New()
        MyBase.new()
    End Sub
    Public Sub New(logicalLineTokenCollection As LogicalLineTokenCollection, logicalLineIndex As Integer)
        MyBase.new(logicalLineTokenCollection, logicalLineIndex)
    End Sub
    Public Overrides Function IsConcatenationToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword As String
        Get
            Return "&"
        End Get
    End Property

    Public Overrides ReadOnly Property ToCSharp As String
        Get
            Return "+"
        End Get
    End Property
End Class
