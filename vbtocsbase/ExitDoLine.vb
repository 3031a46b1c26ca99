''' <summary>
''' Exit Do line whose generated jump label, used when a plain break won't do, starts from
''' "endOfDoLoop:".
''' </summary>
Public Class ExitDoLine
    Inherits ExitAggregrateLine
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub
#Region "Convert"
    Public Overrides Function GeneratedLabel() As String
        Return "endOfDoLoop:"
    End Function
#End Region
End Class
