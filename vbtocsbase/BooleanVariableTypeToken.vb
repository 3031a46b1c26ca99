''' <summary>
''' Type keyword Boolean, emitted as the C# keyword bool.
''' </summary>
Public Class BooleanVariableTypeToken
    Inherits VBVariableTypeToken

#Region " Constructors "
    Public Sub New()
        MyBase.New()
    End Sub

#End Region

    ''' <summary>
    ''' Lets callers detect a Boolean type keyword without a type cast.
    ''' </summary>
    Public Overrides Function IsBooleanVariableTypeToken() As Boolean
        Return True
    End Function

    ''' <summary>
    ''' The Visual Basic spelling differs from the C# keyword, so Keyword and ToCSharp return
    ''' different words.
    ''' </summary>
    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Boolean"
        End Get
    End Property

    Public Overrides ReadOnly Property ToCSharp() As String
        Get
            Return "bool"
        End Get
    End Property
End Class
