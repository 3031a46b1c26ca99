''' <summary>
''' Integer token for VB hexadecimal literals. Match recognizes an &amp;H prefix that may follow a
''' sign. ToCSharp swaps that prefix for C#'s 0x.
''' </summary>
Public Class HexToken
    Inherits IntegerTypeToken

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal t As Token)
        MyBase.New(t)
    End Sub

    Public Overrides Function IsHexToken() As Boolean
        Return True
    End Function

    Public ReadOnly Property Match(ByVal token As String) As Boolean
        Get
            Dim firstTwo As String
            ' At least one digit must follow &H, so "&H" alone fails the length check.
            If token.Length < 3 Then
                Match = False
                Exit Property
            End If
            ' With a sign, the prefix is read from the second and third characters: "-&H1F" gives
            ' "&H" and matches.
            If HasLeadingSign(token) Then
                firstTwo = Mid(token, 2, 2)
            Else
                firstTwo = Left(token, 2)
            End If
            ' The comparison is case-sensitive, so "&h1F" does not match.
            If firstTwo = "&H" Then
                Match = True
            Else
                Match = False
            End If
        End Get
    End Property

    Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal value As String)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, value)
    End Sub

    Public Overrides ReadOnly Property ToCSharp() As String
        Get
            Dim hexValue As String
            ' For example, "&HFF" becomes "0xFF", and "-&HFF" becomes "-0xFF".
            If HasLeadingSign(Me.Value) Then Return Left(Me.Value, 1) & "0x" & Mid(Me.Value, 4)
            hexValue = Right(Me.Value, Me.Value.Length - 2)
            Return "0x" & hexValue
        End Get
    End Property

End Class
