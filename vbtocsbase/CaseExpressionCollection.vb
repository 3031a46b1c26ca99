''' <summary>
''' Collection of case expressions that renders each label on its own line.
''' </summary>
Public Class CaseExpressionCollection
    Inherits VBConverterObjectCollection
#Region "Constractors"
    Public Sub New()
        MyBase.New()
    End Sub
#End Region
    Public Overrides ReadOnly Property ToCSharp() As String
        Get
            Dim count As Integer
            Dim b As New System.Text.StringBuilder
            count = 0
            ' Line breaks go only between items, not after the last one, so CaseLine can split the
            ' result back into one label per element.
            For Each e As CaseExpression In Me.Contents
                If count > 0 Then
                    b.Append(vbNewLine)
                End If
                b.Append(e.ToCSharp)
                count += 1
            Next
            Return b.ToString
        End Get
    End Property
End Class
