Public Class WithTokenCollection
    Inherits TokenCollection
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal tokenCollection As TokenCollection, ByVal startIndex As Integer, ByVal endIndex As Integer)
        MyBase.New(tokenCollection, startIndex, endIndex)
    End Sub

    ''' <summary>
    ''' Joins the token values with no separators between them. String tokens get double quotes
    ''' around their Value. An empty collection gives an empty string.
    ''' </summary>
    Public Function AsPrefix() As String
        Dim currentToken As Token
        Dim result As String = ""

        For Each currentToken In Contents
            If currentToken.IsStringToken Then
                result += DOUBLE_QUOTE + currentToken.Value + DOUBLE_QUOTE
            Else
                result += currentToken.Value
            End If
        Next

        Return result
    End Function

End Class
