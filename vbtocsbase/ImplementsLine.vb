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
    ''' Valid only directly inside a class. The names after the keyword are added to those of any
    ''' earlier Implements line of the class.
    ''' </summary>
    Protected Overrides Function Parse() As Boolean
        If IsNothing(Parent) Then Return False

        If Parent.IsClassLine() Then
            Dim names As New InterfaceNameTokenCollection(Tokens, SecondLogicalToken.LogicalLineIndex, LastLogicalToken.LogicalLineIndex)
            If Not IsNothing(CType(Parent, ClassLine).Interfaces) Then names.Contents.InsertRange(0, CType(Parent, ClassLine).Interfaces.Contents)
            CType(Parent, ClassLine).Interfaces = names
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
