''' <summary>
''' Closing line for a property Set block; ClosesLine names PropertySetLine as the opener it ends.
''' </summary>
Public Class EndSetLine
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
            Return GetType(PropertySetLine)
        End Get
    End Property
#End Region
End Class
