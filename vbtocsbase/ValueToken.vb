''' <summary>
''' A token that keeps its literal source text in m_value, exposed through the overridable Value
''' property.
''' </summary>
Public Class ValueToken
    Inherits Token
    ''' <summary>
    ''' Protected so subclasses can read or write the text without going through Value.
    ''' </summary>
    Protected m_value As String

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal s As String)
        Me.New()
        Me.Value = s
    End Sub

    Public Overrides Function IsValueToken() As Boolean
        Return True
    End Function

    Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal value As String)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex)
        Me.Value = value
    End Sub

    ''' <summary>
    ''' Copies position and text from any token, but the result is a plain ValueToken whatever the
    ''' source token's own type.
    ''' </summary>
    Public Sub New(ByVal t As Token)
        Me.New(t.LogicalLineTokenCollection, t.LogicalLineIndex, t.Value)
    End Sub

    Public Overrides Property Value() As String
        Get
            Return Me.m_value
        End Get
        Set(ByVal Value As String)
            Me.m_value = Value
        End Set
    End Property


End Class
