''' <summary>
''' Keyword token for Enum, whose presence EnumLine.Match and EnumLine's identifying type key on;
''' keyword text "Enum".
''' </summary>
Public Class EnumToken
    Inherits KeywordToken
#Region "New"
    Public Sub New()
        MyBase.New()
    End Sub
#End Region
#Region "Tests"
    Public Overrides Function IsEnumToken() As Boolean
        Return True
    End Function
#End Region
#Region "Properties"
    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Enum"
        End Get
    End Property
#End Region
End Class
