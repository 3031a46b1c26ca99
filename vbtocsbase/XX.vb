''' <summary>
''' An attribute, usable on any target, that records a single integer in Number.
''' </summary>
<AttributeUsage(AttributeTargets.All)> _
Public Class XX
    Inherits Attribute
    Public Number As Integer

    Public Sub New(ByVal n As Integer)
        Me.Number = n
    End Sub
End Class
