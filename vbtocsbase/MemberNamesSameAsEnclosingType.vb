' Conversion problem kind with no logic of its own. Its constructors forward to ConversionProblem,
' optionally tied to a logical line.
Option Explicit On
Option Strict On

Public Class MemberNamesSameAsEnclosingType
    Inherits ConversionProblem

#Region "Constructors"
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal line As LogicalLine)
        MyBase.New(line)
    End Sub
#End Region

End Class
