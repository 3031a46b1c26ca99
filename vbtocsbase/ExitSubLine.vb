''' <summary>
''' An Exit Sub line that uses the inherited bare C# return and supplies endOfSub: as its label.
''' </summary>
Public Class ExitSubLine
    Inherits ExitRoutineLine
#Region "Constructors"
    Public Sub New()
    End Sub
    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub
#End Region
#Region "ToCSharp"
    Public Overloads Overrides Function GeneratedLabel() As String
        Return "endOfSub:"
    End Function
#End Region
End Class
