''' <summary>
''' Type keyword token for Visual Basic's Integer, written as C#'s int. Both are 32-bit signed
''' types, so the value range is unchanged.
''' </summary>
Public Class IntegerVariableTypeToken
    Inherits VBVariableTypeToken

    Public Sub New()
        MyBase.new()
    End Sub

    Public Overrides Function IsIntegerVariableTypeToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Integer"
        End Get
    End Property

    Public Overrides ReadOnly Property ToCSharp() As String
        Get
            Return "int"
        End Get
    End Property
End Class
