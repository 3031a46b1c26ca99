''' <summary>
''' Closing line of a Function, converted to the C# closing brace.
''' </summary>
Public Class EndFunctionLine
    Inherits EndFunctionOrSubLine
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub
#Region "Convert"

    Public Overrides ReadOnly Property ClosesLine() As Type
        Get
            Return GetType(FunctionLine)
        End Get
    End Property
    Public Overrides ReadOnly Property ToCSharp() As String
        Get
            If IsNothing(StartingLine) Then Return "}"
            Dim fl As FunctionLine = StartingLine
            ' If the function uses a generated return variable and the last significant line isn't
            ' a Return or Exit Function, "return returnValue;" goes before the brace so the end of
            ' the body returns it.
            If fl.GenerateReturnVariable Then
                Dim ll As LogicalLine = PreviousSigificantLine
                If Not ll.IsReturnLine And Not ll.IsExitFunctionLine Then
                    Return "return returnValue;" & vbNewLine & "}"
                End If
            End If
            Return "}"
        End Get
    End Property
#End Region
End Class
