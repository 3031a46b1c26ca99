''' <summary>
''' VB integer division operator "\", emitted as the C# "/" operator.
''' </summary>
Public Class BackslashToken
    Inherits MathematicalOperatorToken

#Region " Constructors "
    Public Sub New()
        MyBase.New()
    End Sub

#End Region

    Public Overrides Function IsBackslashToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            ' This is the VB spelling that this token stands for.
            Return "\"
        End Get
    End Property

    Public Overrides ReadOnly Property ToCSharp() As String
        Get
            ' For integer operands both operators truncate, so VB 7 \ 2 and C# 7 / 2 each give 3.
            Return "/"
        End Get
    End Property
End Class
