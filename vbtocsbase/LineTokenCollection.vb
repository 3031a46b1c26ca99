''' <summary>
''' Abstract token collection that can record which LineAbstract owns it, set either through the
''' constructor or through the Line property.
''' </summary>
Public MustInherit Class LineTokenCollection
    Inherits TokenCollection

    Private m_line As LineAbstract

    Public Sub New()
    End Sub

    Public Sub New(ByVal line As LineAbstract)
        Me.Line = line
    End Sub

    Public Property Line() As LineAbstract
        Get
            Return Me.m_line
        End Get
        Set(ByVal Value As LineAbstract)
            Me.m_line = Value
        End Set
    End Property
End Class
