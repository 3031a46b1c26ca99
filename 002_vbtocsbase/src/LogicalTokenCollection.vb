Option Explicit On
Option Strict On

Public Class LogicalTokenCollection
    Inherits TokenCollection

#Region "Constructors"
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal tokenCollection As TokenCollection, _
                   ByVal startIndex As Integer, _
                   ByVal endIndex As Integer)
        MyBase.New(tokenCollection, startIndex, endIndex)
    End Sub
#End Region


#Region "ToCSharp"
    Public Overrides ReadOnly Property ToCSharp() As String
        Get
            Dim s As String = MyBase.ToCSharp

            ' Visual Basic compares with "=". Every "=" is doubled, then ">=", "<=" and "!=" are
            ' repaired, so "a >= b" passes through "a >== b". Doubling must come first.
            s = Replace(s, "=", "==")
            s = Replace(s, ">==", ">=")
            s = Replace(s, "<==", "<=")
            s = Replace(s, "!==", "!=")

            Return s
        End Get
    End Property
#End Region

End Class
