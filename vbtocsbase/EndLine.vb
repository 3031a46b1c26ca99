''' <summary>
''' Converts a bare End statement to a ProjectData.EndApp() call.
''' </summary>
Public Class EndLine
    Inherits NonAggregateLogicalLine
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
        ' The call needs compiler services, so the owning file is flagged.
        Me.File.NeedsCompilerServices = True
    End Sub
#Region "Convert"
    Public Overrides ReadOnly Property ToCSharp() As String
        Get
            Return "ProjectData.EndApp();"
        End Get
    End Property
#End Region
End Class
