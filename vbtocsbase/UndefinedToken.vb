''' <summary>
''' Holds raw token text before classification; ClassifyToken hands it to TokenClassifier, which
''' decides the specific token it becomes, and it does so again on every read.
''' </summary>
Public Class UndefinedToken
    Inherits ValueToken

    Public Sub New()
        MyBase.New()
    End Sub

    Public Overrides Function IsUndefinedToken() As Boolean
        Return True
    End Function

    Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal value As String)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, value)
    End Sub

    Public ReadOnly Property ClassifyToken() As Token
        Get
            Return TokenClassifier.Classify(Me)
        End Get
    End Property


End Class
