''' <summary>
''' Handles an Inherits statement. It matches a line that begins with Inherits and, during parsing,
''' stores the base types on the enclosing class or interface line rather than on itself. The line
''' emits no C#.
''' </summary>
Public Class InheritsLine
    Inherits NonAggregateLogicalLine

    Public Sub New()
        MyBase.new()
    End Sub

    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

    Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            ' if we have less than 1 tokens not an inheritsLine
            If u.LogicalTokenCount < 1 Then Return False

            ' if the first token is an InheritsToken
            ' we return true
            If u.FirstLogicalToken.IsInheritsToken Then Return True

            Return False
        End Get
    End Property

    Public Overrides Function IsInheritsLine() As Boolean
        Return True
    End Function

    Protected Overrides Function Parse() As Boolean
        If LogicalTokenCount < 2 Then Return False

        ' A class takes only the second token as its superclass. That token's collection is then
        ' pointed at the class line, so the reference belongs to the class and not to this line.
        ' Under any other parent, parsing still succeeds without storing anything.
        If Parent.IsClassLine Then
            With CType(Parent, ClassLine)
                .SuperclassToken = New SuperclassReferenceToken(SecondLogicalToken)
                .SuperclassToken.LogicalLineTokenCollection.Line = Parent
            End With
        ElseIf Parent.IsInterfaceLine Then
            ' An interface takes every token from the second onward, since it may inherit several
            ' interfaces. Commas are dropped by InterfaceNameTokenCollection.
            CType(Parent, InterfaceLine).SuperInterfaces = New InterfaceNameTokenCollection(Tokens, SecondLogicalToken.LogicalLineIndex, LastLogicalToken.LogicalLineIndex)
        End If

        Return True
    End Function

    Public Overrides ReadOnly Property ShouldConvertToCSharp() As Boolean
        Get
            Return False
        End Get
    End Property
End Class
