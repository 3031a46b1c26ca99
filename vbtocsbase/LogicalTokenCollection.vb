Option Explicit On
Option Strict On

Imports System.Text.RegularExpressions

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
            ' String and character literals are split off (odd indexes) and left as they are.
            Dim parts() As String = Regex.Split(MyBase.ToCSharp, "(""(?:[^""\\]|\\.)*""|'(?:[^'\\]|\\.)*')")

            ' Visual Basic compares with "=". Every "=" outside a literal is doubled, then ">=",
            ' "<=", "!=" and "==" are repaired, so "a >= b" passes through "a >== b". Doubling must
            ' come first.
            For i As Integer = 0 To parts.Length - 1 Step 2
                Dim s As String = parts(i)
                s = Replace(s, "=", "==")
                s = Replace(s, ">==", ">=")
                s = Replace(s, "<==", "<=")
                s = Replace(s, "!==", "!=")
                s = Replace(s, "====", "==")
                parts(i) = s
            Next

            Return Join(parts, "")
        End Get
    End Property
#End Region

End Class
