''' <summary>
''' Token for a VB decimal literal with a D suffix; it is matched from raw token text and written in
''' C# with an M suffix instead.
''' </summary>
Public Class DecimalToken
    Inherits IntegerTypeToken

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal t As Token)
        MyBase.New(t)
    End Sub

    Public Overrides Function IsDecimalToken() As Boolean
        Return True
    End Function

    Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, _
        ByVal logicalLineIndex As Integer, ByVal value As String)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, value)
    End Sub


    Default Public Shadows ReadOnly Property Match(ByVal token As String) As Boolean
        Get
            ' A lone D has no digits before it, so at least two characters are required.
            If token.Length < 2 Then
                Return False
            End If
            ' The suffix is case-insensitive and the rest must pass IsNumeric; e.g. 12.5D matches.
            If Right(token, 1).ToUpper = "D" AndAlso IsNumeric(Left(token, token.Length - 1)) Then
                Return True
            End If
            Return False
        End Get
    End Property

    Public Overrides ReadOnly Property ToCSharp() As String
        Get
            ' Replaces only the last character, so 12.5D becomes 12.5M.
            Return Left(Value, Value.Length - 1) + "M"
        End Get
    End Property

End Class
