''' <summary>
''' Integer literal token for VB octal literals with the &amp;O prefix. Match accepts a string that
''' starts with "&amp;O" after an optional leading sign. ToCSharp turns the octal digits into a
''' decimal string.
''' </summary>
Public Class OctalToken
    Inherits IntegerTypeToken

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal t As Token)
        MyBase.New(t)
    End Sub

    Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal value As String)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, value)
    End Sub

    Public Overrides Function IsOctalToken() As Boolean
        Return True
    End Function

    Default Public Shadows ReadOnly Property Match(ByVal token As String) As Boolean
        Get
            ' At least three characters are needed: the "&O" prefix and one digit.
            If token.Length < 3 Then Return False
            Dim token2 As String
            ' A sign shifts the prefix one place: "-&O17" yields "&O" from characters 2 and 3,
            ' while "&H1F" yields "&H" and fails.
            If ModMain.HasLeadingSign(token) Then
                token2 = Mid(token, 2, 2)
            Else
                token2 = Left(token, 2)
            End If
            If token2 = "&O" Then
                Return True
            End If
            Return False
        End Get
    End Property


    Public Overrides ReadOnly Property ToCSharp() As String
        Get
            ' C# has no octal literals, so the digits after "&O" are written in decimal: "&O17"
            ' gives "15", and "-&O17" gives "-15".
            If HasLeadingSign(Me.Value) Then Return Left(Me.Value, 1) & CStr(System.Convert.ToInt64(Mid(Me.Value, 4), 8))
            ' This drops the two-character "&O" prefix; Convert.ToInt64 with base 8 throws
            ' FormatException on non-octal digits.
            Dim s As String = Right(Me.Value, Me.Value.Length - 2)
            Return CStr(System.Convert.ToInt64(s, 8))
        End Get
    End Property

End Class
