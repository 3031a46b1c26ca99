''' <summary>
''' Models a VB With line. Match selects lines whose first logical token is With. Parse captures
''' everything after that keyword as a WithTokenCollection, and the line opts out of direct C#
''' conversion.
''' </summary>
Public Class WithLine
    Inherits AggregateLogicalLine

    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

    Public Property Expression() As WithTokenCollection


#Region "Basic Identification Methods"
    Public Overrides Function IsWithLine() As Boolean
        Return True
    End Function
#End Region
#Region "IMatchable Methods"
    Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            If u.LogicalTokenCount < 1 Then
                Return False
            End If
            If u.FirstLogicalToken.IsWithToken Then
                Return True
            End If
            Return False
        End Get
    End Property
#End Region
    Protected Overrides Function Parse() As Boolean
        ' Reset first so a failed parse leaves Expression as Nothing.
        Expression = Nothing
        ' With on its own has no expression; With obj has two tokens, and its expression is just
        ' obj.
        If LogicalTokenCount < 2 Then
            Return False
        End If
        Expression = New WithTokenCollection(Tokens, SecondLogicalToken.LogicalLineIndex, LastLogicalToken.LogicalLineIndex)
        Return True
    End Function
#Region "ICodeObject Properties"
    ''' <summary>
    ''' False keeps this line itself out of the converted C# text.
    ''' </summary>
    Public Overrides ReadOnly Property ShouldConvertToCSharp() As Boolean
        Get
            Return False
        End Get
    End Property
#End Region
End Class
