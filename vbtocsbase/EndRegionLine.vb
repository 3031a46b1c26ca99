''' <summary>
''' Closing line for a region, written to C# as "#endregion".
''' </summary>
Public Class EndRegionLine
    Inherits AggregateClosureLine
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub
#Region "Tests"
    Public Overrides ReadOnly Property ClosesLine() As System.Type
        Get
            Return GetType(RegionLine)
        End Get
    End Property
    Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            If u.LogicalTokenCount < 2 Then Return False
            ' Matches only "#End Region": a pound-End token followed by a Region token; lines with
            ' fewer than two tokens, or any other start, give the default False.
            If u.FirstLogicalToken.IsPoundEndToken() And u.SecondLogicalToken.IsRegionToken() Then Return True
        End Get
    End Property
#End Region
#Region "Convert"
    Public Overrides ReadOnly Property ToCSharp() As String
        Get
            Return "#endregion"
        End Get
    End Property
#End Region
End Class
