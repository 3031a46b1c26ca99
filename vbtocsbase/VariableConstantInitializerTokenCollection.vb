''' <summary>
''' Holds the tokens of a declarator's initializer; a LiteralValue, once assigned, replaces the
''' token-by-token C# translation.
''' </summary>
Public MustInherit Class VariableConstantInitializerTokenCollection
    Inherits TokenCollection

    Private m_LiteralValue As String

    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal tokenCollection As TokenCollection, ByVal startIndex As Integer, ByVal endIndex As Integer)
        MyBase.New(tokenCollection, startIndex, endIndex)
    End Sub

    Public Property LiteralValue() As String
        Get
            Return Me.m_LiteralValue
        End Get
        Set(ByVal Value As String)
            Me.m_LiteralValue = Value
        End Set
    End Property

    Public Overrides ReadOnly Property ToCSharp() As String
        Get
            ' Only Nothing falls back to the base translation; any assigned string is returned
            ' unchanged.
            If IsNothing(Me.LiteralValue) Then
                Return MyBase.ToCSharp
            Else
                Return Me.LiteralValue
            End If
        End Get
    End Property

End Class
