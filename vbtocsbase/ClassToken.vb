''' <summary>
''' Keyword token for the VB Class keyword, written as lowercase class in C#. ClassLine.Match looks
''' for it to recognize class declarations.
''' </summary>
Public Class ClassToken
    Inherits KeywordToken

    Public Sub New()
        MyBase.New()
    End Sub

    Public Overrides Function IsClassToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Class"
        End Get
    End Property

    Public Overrides ReadOnly Property ToCSharp() As String
        Get
            Return "class"
        End Get
    End Property
End Class
