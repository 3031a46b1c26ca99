''' <summary>
''' Keyword token for Exit, identifying itself through IsExitToken and matching the literal keyword
''' text Exit.
''' </summary>
Public Class ExitToken
    Inherits KeywordToken
#Region "Class Methods"
    Public Overrides Function IsExitToken() As Boolean
        Return True
    End Function
#End Region
#Region "Constants"
    Public Overloads Overrides ReadOnly Property Keyword() As String
        Get
            Return "Exit"
        End Get
    End Property
#End Region
End Class
