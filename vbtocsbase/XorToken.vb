''' <summary>
''' Logical operator token for Xor that converts to the C# ^ operator.
''' </summary>
Public Class XorToken
    Inherits LogicalToken
#Region "Basic Identification Methods"
    Public Overrides Function IsXorToken() As Boolean
        Return True
    End Function
#End Region
#Region "IToken Properties"
    Public Overrides ReadOnly Property Keyword() As System.String
        Get
            Return "Xor"
        End Get
    End Property
    Public Overrides ReadOnly Property ToCSharp() As String
        Get
            ' ^ is exclusive or in C# for both Boolean and integer operands.
            Return "^"
        End Get
    End Property
#End Region
End Class
