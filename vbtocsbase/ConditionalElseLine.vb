''' <summary>
''' Recognizes a #Else line by its first logical token and writes it as C# #else; the line holds no
''' other state.
''' </summary>
Public Class ConditionalElseLine
    Inherits NonAggregateLogicalLine

    Public Sub New()
        MyBase.new()
    End Sub
    Public Sub New(ul As UndefinedLine)
        MyBase.new(ul)
    End Sub

    ''' <summary>
    ''' A line with no logical tokens never matches.
    ''' </summary>
    Public Overloads Shared ReadOnly Property Match(u As UndefinedLine) As Boolean
        Get
            If u.LogicalTokenCount = 0 Then
                Return False
            Else
                If u.FirstLogicalToken.IsPoundElseToken Then
                    Return True
                Else
                    Return False
                End If
            End If
        End Get
    End Property

    Public Overrides ReadOnly Property ToCSharp As String
        Get
            Return "#else"
        End Get
    End Property
End Class
