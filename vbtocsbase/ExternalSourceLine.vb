''' <summary>
''' A #ExternalSource directive line mapped to a C# #line directive, keeping the source path and
''' line number taken from the directive's tokens.
''' </summary>
Public Class ExternalSourceLine
    Inherits AggregateLogicalLine
#Region "Public Properties"
    Public Property Path() As String
    Public Property ExternalLineNumber() As Integer
#End Region
#Region "Parse"
    Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            If u.LogicalTokenCount < 1 Then Return False

            If u.Tokens.FirstLogicalToken.IsPoundExternalSourceToken Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property
    Protected Overrides Function Parse() As Boolean
        ' #ExternalSource ( "C:\MyApp.aspx.vb", 25 )
        ' ----------------        -----------------
        ' THIRD LOGICAL TOKEN     FIFTH LOGICAL TOKEN

        If LogicalTokenCount < 6 Then Return False
        ' Six logical tokens are the directive, (, path, comma, number and ). Fewer means the
        ' directive is incomplete and parsing fails.
        Path = ThirdLogicalToken.Value
        ExternalLineNumber = FifthLogicalToken.Value
        Return True
    End Function
#End Region
#Region "To C#"
    Public Overrides ReadOnly Property ToCSharp() As String
        Get
            Return "#line " & CStr(ExternalLineNumber) & " " & DOUBLE_QUOTE & Path & DOUBLE_QUOTE
        End Get
    End Property
#End Region
End Class
