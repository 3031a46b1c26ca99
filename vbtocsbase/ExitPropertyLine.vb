''' <summary>
''' An Exit Property line that uses the inherited bare C# return and supplies endOfProperty: as its
''' generated label.
''' </summary>
Public Class ExitPropertyLine
    Inherits ExitRoutineLine
#Region "Constructors"
    Public Sub New()
    End Sub
    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub
#End Region
#Region "ToCSharp"
    Public Overrides Overloads Function GeneratedLabel() As String
        Return "endOfProperty:"
    End Function
#End Region

End Class
