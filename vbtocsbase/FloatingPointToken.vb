''' <summary>
''' Numeric token for floating-point literals. Match tells them apart from other number text by a
''' leading digit together with a decimal point or exponent. ToCSharp rewrites the VB type
''' characters into their C# form.
''' </summary>
Public Class FloatingPointToken
    Inherits NumericToken

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal t As Token)
        MyBase.New(t)
    End Sub

    ''' <summary>
    ''' The value is written with a decimal point, whatever the current culture.
    ''' </summary>
    Public Sub New(ByVal d As Double)
        Me.New()
        Me.Value = d.ToString(Globalization.CultureInfo.InvariantCulture)
    End Sub

    Public Overrides Function IsFloatingPointToken() As Boolean
        Return True
    End Function

    Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal value As String)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, value)
    End Sub

    ''' <summary>
    ''' After an optional sign, the first character must be a digit and the text must contain E or a
    ''' point in either case: "1.5" and "1e5" match, "12" and ".5" do not, and a lone "+" is
    ''' rejected.
    ''' </summary>
    Public ReadOnly Property Match(ByVal token As String) As Boolean
        Get
            Dim firstChar As String
            If HasLeadingSign(token) Then
                If token.Length = 1 Then
                    Match = False
                    Exit Property
                End If
                ' Drops the sign so that the digit test looks at the first character after it,
                ' e.g. "-2.0" is tested as "2.0".
                firstChar = Right(token, token.Length - 1)
            Else
                firstChar = token
            End If
            If IsDigit(Left(firstChar, 1)) Then
                ' The search covers the whole upper-cased token, so a lowercase e counts the same
                ' as E.
                If token.ToUpper.IndexOfAny("E.".ToCharArray) >= 0 Then
                    Match = True
                Else
                    Match = False
                End If
            Else
                Match = False
            End If
        End Get
    End Property

    Public Overrides ReadOnly Property ToCSharp() As String
        Get
            'remove blanks and the R type character; the Single ! becomes C#'s F
            Dim result As String
            ' For example, "1.5R" becomes "1.5" and "1.5!" becomes "1.5F".
            result = Replace(Me.Value, " ", "")
            result = Replace(result, "R", "")
            result = Replace(result, "!", "F")
            Return result
        End Get
    End Property

End Class
