' Token collection for logical lines whose two constructors forward unchanged to
' LineTokenCollection.
Option Explicit On
Option Strict On

Public Class LogicalLineTokenCollection
    Inherits LineTokenCollection

#Region "Constructors"
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal line As LineAbstract)
        MyBase.New(line)
    End Sub
#End Region

End Class
