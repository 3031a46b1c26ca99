' Holds a program's logical lines in order. InsertLine splices a line in directly after a given
' one, and ToCSharpComplete joins the C# text of the lines that ask to be converted.
Option Explicit On
Option Strict On

Imports System.Text

Public Class LogicalLineCollection
    Inherits LineCollection
#Region "Insert"
    ''' <summary>
    ''' Inserts the given line after the insertAfter line.
    ''' </summary>
    Public Sub InsertLine(ByVal line As LogicalLine, _
                          ByVal insertAfter As LogicalLine)
        For i As Integer = 0 To ContentsCount - 1
            Dim l As LogicalLine = CType(Contents(i), LogicalLine)

            ' The match is by reference identity, not equality. If insertAfter is not in the
            ' collection, nothing is inserted.
            If l Is insertAfter Then
                Contents.Insert(i + 1, line)
                Exit Sub
            End If
        Next
    End Sub
#End Region

#Region "ToCSharp"
    Public Function ToCSharpComplete() As String
        Dim sb As New StringBuilder

        For Each line As LogicalLine In Contents
            If line.ShouldConvertToCSharp Then
                sb.Append(line.ToCSharpComplete())
                ' Every converted line ends with CRLF, the last one included. Skipped lines add
                ' nothing, not even a blank line.
                sb.Append(vbCrLf)
            End If
        Next

        Return sb.ToString
    End Function
#End Region

End Class
