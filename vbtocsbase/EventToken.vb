''' <summary>
''' Keyword token for Event, which EventLine.Match looks for and EventLine.Parse uses to split
''' modifiers from the name.
''' </summary>
Public Class EventToken
    Inherits KeywordToken
#Region "New"
    Public Sub New()
        MyBase.New()
    End Sub
#End Region
#Region "Tests"
    Public Overrides Function IsEventToken() As Boolean
        Return True
    End Function
#End Region
#Region "Properties"
    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Event"
        End Get
    End Property
#End Region
End Class
