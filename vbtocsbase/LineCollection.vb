''' <summary>
''' Adds up the token counts of every line held in the collection by casting each entry to
''' LineAbstract, so every entry must be a LineAbstract.
''' </summary>
Public Class LineCollection
    Inherits VBConverterObjectCollection

    Public Sub New()
    End Sub


    Public ReadOnly Property TokenCount() As Integer
        Get
            Dim count As Integer = 0
            Dim line As VBConverterObject
            For Each line In Me.Contents
                count = count + CType(line, LineAbstract).Tokens.ContentsCount
            Next line
            Return count
        End Get
    End Property

End Class
