Option Strict On
Option Explicit On

''' <summary>
''' Abstract base for parenthesis tokens whose C# text depends on ForArray: the inherited text by
''' default, or the subclass's ArrayToken text when set.
''' </summary>
Public MustInherit Class ParenthesisToken
    Inherits SpecialCharacterToken

    ''' <summary>
    ''' Starts false, so a parenthesis converts as written until a caller flags it as array syntax.
    ''' </summary>
    Private m_ForArray As Boolean = False

    Public Property ForArray() As Boolean
        Get
            Return m_ForArray
        End Get
        Set(ByVal Value As Boolean)
            m_ForArray = Value
        End Set
    End Property

    ''' <summary>
    ''' Each concrete parenthesis supplies the text used when it delimits an array.
    ''' </summary>
    Protected MustOverride ReadOnly Property ArrayToken() As String

    Public Overrides Function IsParenthesisToken() As Boolean
        Return True
    End Function

    Public Sub New()
    End Sub

    Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex)
    End Sub

    Public Overrides ReadOnly Property ToCSharp() As String
        Get
            ' With ForArray false, the base text is returned and ArrayToken is not read.
            If Not ForArray Then Return MyBase.ToCSharp
            Return ArrayToken
        End Get
    End Property
End Class
