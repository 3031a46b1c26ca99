''' <summary>
''' Abstract base for shift operator tokens; every subclass answers True to the shift type test.
''' </summary>
Public MustInherit Class ShiftToken
    Inherits OperatorToken

#Region "Constructor"

    Public Sub New()
        MyBase.New()
    End Sub

#End Region

    Public Overrides Function IsShiftToken() As Boolean
        Return True
    End Function 'IsShiftToken

End Class
