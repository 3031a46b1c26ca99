''' <summary>
''' Closing line for a Sub; ClosesLine names SubLine, and its conversion rule comes from
''' EndFunctionOrSubLine.
''' </summary>
Public Class EndSubLine
    Inherits EndFunctionOrSubLine
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub
#Region "Convert"
    Public Overrides ReadOnly Property ClosesLine() As Type
        Get
            Return GetType(SubLine)
        End Get
    End Property
#End Region
End Class
