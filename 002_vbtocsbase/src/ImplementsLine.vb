Public Class ImplementsLine
    Inherits NonAggregateLogicalLine

    Public Sub New()
        MyBase.new()
    End Sub

    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

    Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            ' if we have less than 1 tokens not an implementsLine
            If u.LogicalTokenCount < 1 Then Return False

            ' if the first token is an implementsToken
            ' we return true
            If u.FirstLogicalToken.IsImplementsToken Then Return True

            Return False
        End Get
    End Property

    ''' <summary>
    ''' Valid only directly inside a class. The names after the keyword replace any Interfaces the
    ''' class already had.
    ''' </summary>
    Protected Overrides Function Parse() As Boolean
        If IsNothing(Parent) Then Return False

        If Parent.IsClassLine() Then
            CType(Parent, ClassLine).Interfaces = New InterfaceNameTokenCollection(Tokens, SecondLogicalToken.LogicalLineIndex, LastLogicalToken.LogicalLineIndex)
        Else
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' The interfaces are written from the class declaration, not from this line.
    ''' </summary>
    Public Overrides ReadOnly Property ShouldConvertToCSharp() As Boolean
        Get
            Return False
        End Get
    End Property
End Class
