' Recognizes a logical line of exactly four tokens that opens with On Error GoTo and wraps the
' classified undefined line in this type.
Option Strict On
Option Explicit On

Public Class OnErrorGotoLine
    Inherits OnErrorLine

    Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            If u.LogicalTokenCount <> 4 Then Return False
            ' The fourth token is not examined, so a label, 0 or -1 all pass here.
            If u.FirstLogicalToken.IsOnToken _
            And u.SecondLogicalToken.IsErrorToken _
            And u.ThirdLogicalToken.IsGotoToken Then
                Return True
            End If
            Return False
        End Get
    End Property

    Public Sub New()
    End Sub

    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub
End Class
