''' <summary>
''' Literal token for a single character, whose C# form is a single-quoted char literal. It can be
''' built from another token, a Char, a String, or a position in a logical line.
''' </summary>
Public Class CharacterToken
	Inherits LiteralToken

	Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Initializes a new Character token based on a Token object.
    ''' </summary>
    ''' <param name="t">The Token object to base the new token on.</param>
    Public Sub New(ByVal t As Token)
        MyBase.New(t)
    End Sub

    Public Sub New(ByVal c As Char)
        Me.New()
        Value = c
    End Sub

    Public Sub New(ByVal c As String)
		Me.New()
		Value = c
	End Sub

    Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal value As String)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, value)
    End Sub

    Public Overrides Function IsCharacterToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property ToCSharp() As String
        Get
            ' Values that would break a C# char literal are escaped. Two DOUBLE_QUOTEs become one
            ' escaped DOUBLE_QUOTE, ' becomes '\'' and \ becomes '\\'. Anything else is only
            ' wrapped, so a gives 'a'.
            Select Case Me.Value
                Case DOUBLE_QUOTE & DOUBLE_QUOTE
                    Return "'\" & DOUBLE_QUOTE & "'"
                Case "'"
                    Return "'\''"
                Case "\"
                    Return "'\\'"
                Case Else
                    Return "'" & Value & "'"
            End Select
        End Get
    End Property

End Class
