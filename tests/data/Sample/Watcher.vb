''' <summary>
''' Counts SidesChanged events from the Shape passed to Watch; WithEvents attaches the Handles
''' method each time m_Shape is assigned.
''' </summary>
Public Class Watcher
    Private WithEvents m_Shape As Shape
    Public Count As Integer

    Public Sub Watch(ByVal s As Shape)
        m_Shape = s
    End Sub

    Private Sub m_Shape_SidesChanged(ByVal sender As Object, ByVal e As EventArgs) Handles m_Shape.SidesChanged
        Count = Count + 1
    End Sub

End Class
