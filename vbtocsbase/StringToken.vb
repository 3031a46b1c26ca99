''' <summary>
''' Literal token for a string value. In C# form, each backslash is escaped, each doubled quote
''' becomes \" and the result is wrapped in quotes. Backslashes are handled first so the ones added
''' for quotes stay single: a\b""c becomes "a\\b\"c". ToCharacterToken builds a CharacterToken over
''' the same line collection, index and value.
''' </summary>
Public Class StringToken
    Inherits LiteralToken


    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal t As Token)
        MyBase.New(t)
    End Sub

    Public Sub New( _
        ByVal logicalLineTokenCollection As LogicalLineTokenCollection _
        , ByVal logicalLineIndex As Integer _
        , ByVal value As String _
        )

        MyBase.New(logicalLineTokenCollection, logicalLineIndex, value)
    End Sub


    Public Sub New(ByVal s As String)
        Me.New()
        Me.Value = s
    End Sub

    Public Overrides Function IsStringToken() As Boolean
        Return True
    End Function
    Public ReadOnly Property ToCharacterToken() _
        As CharacterToken
        Get
            Return New CharacterToken(Me.LogicalLineTokenCollection, LogicalLineIndex, Me.Value)
        End Get
    End Property


    Public Overrides ReadOnly Property ToCSharp() _
        As String
        Get
            Dim s As String
            s = Replace(Value, "\", "\\")
            s = Replace(s, """""", "\""")
            s = """" + s + """"

            Return s
        End Get
    End Property

End Class
