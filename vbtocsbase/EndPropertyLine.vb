''' <summary>
''' Closing line for a Property block, naming PropertyLine as its opener.
''' </summary>
Public Class EndPropertyLine
    Inherits EndRoutineLine
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub
#Region "Convert"
    Public Overrides ReadOnly Property ClosesLine() As Type
        Get
            Return GetType(PropertyLine)
        End Get
    End Property
    Public Overrides ReadOnly Property ShouldConvertToCSharp() As Boolean
        Get
            ' It converts exactly when its opening PropertyLine does, so the pair is kept or
            ' dropped together; with no opener found it converts.
            If IsNothing(StartingLine) Then Return True
            If CType(StartingLine, PropertyLine).ShouldConvertToCSharp() Then Return True
            Return False
        End Get
    End Property
#End Region
End Class
