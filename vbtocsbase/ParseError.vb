' Conversion problem raised when a logical line cannot be parsed, built from that line.
Option Strict On
Option Explicit On 

Public Class ParseError
    Inherits ConversionProblem

#Region "Constructors And Destructors"
    Public Sub New()
    End Sub

    Public Sub New(ByVal line As LogicalLine)
        MyBase.New(line)
    End Sub
#End Region

End Class
