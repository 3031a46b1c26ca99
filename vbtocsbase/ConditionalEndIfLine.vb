''' <summary>
''' Recognizes #End If, which closes a ConditionalIfThenLine, and writes it as C# #endif.
''' </summary>
Public Class ConditionalEndIfLine
    Inherits AggregateClosureLine

    Public Sub New()
        MyBase.new()
    End Sub
    Public Sub New(ul As UndefinedLine)
        MyBase.new(ul)
    End Sub

    Public Overloads Shared ReadOnly Property Match(u As UndefinedLine) As Boolean
        Get
            ' Needs two logical tokens, #End then If; #End alone or any one-token line does not
            ' match.
            If u.LogicalTokenCount < 2 Then
                Return False
            Else
                If u.FirstLogicalToken.IsPoundEndToken And u.SecondLogicalToken.IsIfToken Then
                    Return True
                Else
                    Return False
                End If
            End If
        End Get
    End Property
    ''' <summary>
    ''' Names the opening line type that this closing line pairs with.
    ''' </summary>
    Public Overrides ReadOnly Property ClosesLine As Type
        Get
            Return GetType(ConditionalIfThenLine)
        End Get
    End Property

    Public Overrides ReadOnly Property ToCSharp As String
        Get
            Return "#endif"
        End Get
    End Property
End Class
