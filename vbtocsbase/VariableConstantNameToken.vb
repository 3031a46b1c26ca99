''' <summary>
''' A defining identifier token for a declared variable or constant that keeps a back reference to
''' its definition, which is used to tell whether the name is an array.
''' </summary>
Public MustInherit Class VariableConstantNameToken
    Inherits DefiningIdentifierToken

    ''' <summary>
    ''' Set through VariableConstantDefinition's Name setter and Nothing until then.
    ''' </summary>
    Private m_Definition As VariableConstantDefinition
    Public Sub New()
    End Sub
    Public Sub New(ByVal t As Token)
        MyBase.New(t)
    End Sub

    Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal value As String)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, value)
    End Sub
    Public Sub New(ByVal s As String)
        MyBase.New(s)
    End Sub
    Public Property Definition() As VariableConstantDefinition
        Get
            Return Me.m_Definition
        End Get
        Set(ByVal Value As VariableConstantDefinition)
            Me.m_Definition = Value
        End Set
    End Property

    Public Overrides Function IsVariableConstantNameToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property IsArray() As Boolean
        Get
            If IsNothing(Me.Definition) Then
                Return False
            End If
            If IsNothing(Me.Definition.ArrayDefinition) Then
                Return False
            End If
            ' True only for a non-empty array definition: a() yields the tokens ( and ), whether
            ' written on the name, after the type or built from a reflected array parameter.
            If Me.Definition.ArrayDefinition.ContentsCount > 0 Then
                Return True
            End If
            Return False
        End Get
    End Property


End Class
