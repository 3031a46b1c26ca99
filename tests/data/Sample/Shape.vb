''' <summary>
''' Holds a name and a side count; setting Sides clamps the value and then raises SidesChanged for
''' any WithEvents holder, such as Watcher.
''' </summary>
Public Class Shape
    Private m_Name As String
    Private m_Sides As Integer

    Public Event SidesChanged(ByVal sender As Object, ByVal e As EventArgs)

    Public Sub New(ByVal name As String, ByVal sides As Integer)
        m_Name = name
        m_Sides = sides
    End Sub

    Public Property Sides() As Integer
        Get
            Return m_Sides
        End Get
        Set(ByVal Value As Integer)
            ' Any value below 3 is stored as 3, so assigning 2 stores 3, and the event is raised
            ' either way.
            If Value < 3 Then
                m_Sides = 3
            Else
                m_Sides = Value
            End If
            RaiseEvent SidesChanged(Me, EventArgs.Empty)
        End Set
    End Property

    Public Function Area() As Double
        Try
            ' For any nonzero side count the sides cancel, so 4 gives 40 / 4 = 10.
            Return m_Sides * 10 / m_Sides
        Catch ex As Exception
            Return 0
        End Try
    End Function

End Class
