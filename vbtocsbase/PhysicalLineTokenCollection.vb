''' <summary>
''' Token collection for one physical line that reports whether the line ends in a line-continuation
''' token.
''' </summary>
Public Class PhysicalLineTokenCollection
    Inherits LineTokenCollection


#Region "Constructors"
    Public Sub New()
    End Sub
    Public Sub New(ByVal line As LineAbstract)
        MyBase.New(line)
    End Sub
#End Region

    Public ReadOnly Property HasLineContinuation() As Boolean
        Get
            If IsNothing(Last) Then Return False
            Return CType(Last, Token).IsLineContinuationToken()
        End Get
    End Property

End Class
