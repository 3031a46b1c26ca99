Public Class DateToken
    Inherits LiteralToken

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal t As Token)
        MyBase.New(t)
    End Sub

    Public Overrides Function IsDateToken() As Boolean
        Return True
    End Function

    Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, _
        ByVal logicalLineIndex As Integer, ByVal value As String)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, value)
    End Sub


    Default Public Shadows ReadOnly Property Match(ByVal token As String) As Boolean
        Get
            ' A date literal is any token that both starts and ends with #.
            If Left(token, 1) = "#" And Right(token, 1) = "#" Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property

    ''' <summary>
    ''' All # marks are removed. The remaining text is handed unchanged to DateTime.Parse, so the
    ''' date is interpreted at run time, month first as VB writes it, whatever the culture.
    ''' </summary>
    Public Overrides ReadOnly Property ToCSharp() As String
        Get
            Dim v As String
            v = Replace(Value, "#", "")
            v = "DateTime.Parse(""" + v + """, System.Globalization.CultureInfo.InvariantCulture)"
            Return v
        End Get
    End Property
End Class
