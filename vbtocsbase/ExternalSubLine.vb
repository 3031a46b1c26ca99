''' <summary>
''' Recognizes and represents a Declare Sub line for an external routine. Match picks lines that
''' hold both a Declare token and a Sub token. NameToken takes the routine name from the token right
''' after Sub and wraps it as an ExternalSubNameToken. The C# return type is always void.
''' </summary>
Public Class ExternalSubLine
    Inherits ExternalMethodLine

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

    Public Overrides ReadOnly Property IsSub() As Boolean
        Get
            Return True
        End Get
    End Property

    Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            If u.LogicalTokenCount = 0 Then Return False
            ' Declare and Sub may appear anywhere on the line and in any order; an empty line is
            ' rejected before the tokens are searched.
            If Not u.Tokens.AnyTokenIs(GetType(DeclareToken)) Then Return False
            If u.Tokens.AnyTokenIs(GetType(SubToken)) Then Return True
            Return False
        End Get
    End Property

    Protected Overrides ReadOnly Property NameToken() As ExternalMethodNameToken
        Get
            Dim nameTokenIndex As Integer
            ' The name is the token right after the first Sub: if Sub sits at index 2, the name is
            ' read from index 3.
            nameTokenIndex = Me(GetType(SubToken), 0) + 1
            If nameTokenIndex = -1 Then Return Nothing
            Return New ExternalSubNameToken(CType(Me.Tokens.Contents(nameTokenIndex), Token))
        End Get
    End Property

    Protected Overrides Function CSharpReturnType() As String
        Return "void"
    End Function

End Class 'ExternalSubLine
