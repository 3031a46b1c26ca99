''' <summary>
''' Integer literal tokens. The abstract IntegerTypeToken marks numeric tokens of integer type.
''' IntegerToken recognizes integer literal text, can be built from an Integer value, and cleans its
''' value up for C# output.
''' </summary>
Public MustInherit Class IntegerTypeToken
    Inherits NumericToken

    Public Sub New()
        MyBase.new()
    End Sub

    Public Sub New(ByVal t As Token)
        MyBase.new(t)
    End Sub

    Public Overrides Function IsIntegerTypeToken() As Boolean
        Return True
    End Function

    Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal value As String)
        MyBase.new(logicalLineTokenCollection, logicalLineIndex, value)
    End Sub
End Class

Public Class IntegerToken
    Inherits IntegerTypeToken

    Public Sub New()
        MyBase.new()
    End Sub

    Public Sub New(ByVal t As Token)
        MyBase.new(t)
    End Sub

    Public Sub New(ByVal i As Integer)
        Me.New()

        Value = CStr(i)
    End Sub

    Public Overrides Function IsIntegerToken() As Boolean
        Return True
    End Function

    Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal value As String)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, value)
    End Sub

    Public Overloads ReadOnly Property Match(ByVal token As String) As Boolean
        Get
            Dim unsigned As String

            ' When HasLeadingSign reports a sign, that first character is dropped before the digit
            ' check, and a sign on its own is rejected. Only the first remaining character must be
            ' a digit.
            If HasLeadingSign(token) Then
                If token.Length = 1 Then Return False
                unsigned = Right(token, token.Length - 1)
            Else
                unsigned = token
            End If

            If IsDigit(Left(unsigned, 1)) Then
                ' Any uppercase "E" or "." marks floating-point text, so "12" and "7S" match,
                ' while "1.5" and "1E3" do not. Lowercase "e" is not checked.
                If token.IndexOfAny("E.".ToCharArray()) >= 0 Then Return False

                Return True
            Else
                Return False
            End If
        End Get
    End Property

    Public Overrides ReadOnly Property ToCSharp() As String
        Get
            ' Removes all spaces and every uppercase "S", which strips the Visual Basic Short
            ' suffix, so "10S" becomes "10".
            ToCSharp = Replace(Value, " ", "")

            ToCSharp = Replace(ToCSharp, "S", "")
        End Get
    End Property
End Class
