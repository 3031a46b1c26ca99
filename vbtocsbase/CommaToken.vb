''' <summary>
''' Comma separator token. Its C# form is the text in OptionalParameters followed by a comma and a
''' space, so callers can place text just before the separator.
''' </summary>
Public Class CommaToken
	Inherits SpecialCharacterToken

	Private m_ForArray As Boolean = False
    Private m_OptionalParameters As String = ""

    Public Sub New()
        MyBase.New()
    End Sub

    Public Property OptionalParameters() As String
        Get
            Return m_OptionalParameters
        End Get

        Set(ByVal Value As String)
            m_OptionalParameters = Value
        End Set
    End Property

    Public Overrides Function IsCommaToken() As Boolean
        Return True
    End Function

	Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex)
    End Sub

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return ","
        End Get
    End Property

	''' <summary>
	''' With OptionalParameters left empty, this yields ", ". Set to null, it yields "null, ".
	''' </summary>
	Public Overrides ReadOnly Property ToCSharp() As String
		Get
            Return Me.OptionalParameters & ", "
		End Get
	End Property

End Class
