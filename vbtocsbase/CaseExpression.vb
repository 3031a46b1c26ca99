''' <summary>
''' One comma-separated item of a Case clause, rendered as a C# case label; a lone Else becomes
''' default:.
''' </summary>
Public Class CaseExpression
    Inherits TokenCollection

#Region "Constructors"
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal tokenCollection As TokenCollection, ByVal startIndex As Integer, ByVal endIndex As Integer)
        MyBase.New(tokenCollection, startIndex, endIndex)
    End Sub
#End Region

    Public Overrides ReadOnly Property ToCSharp() As String
        Get
            ' A single token is used directly as the label, so Case 5 gives "case 5:".
            If Me.ContentsCount = 1 Then
                If Me.FirstToken.IsElseToken Then
                    Return "default:"
                End If
                Return "case " & Me.FirstToken.ToCSharp & ":"
            End If

            Dim s As String = ""
            ' Exactly three tokens of the form Is = x produce "case x:". This rule is checked
            ' before the general joined-text path.
            If Me.ContentsCount = 3 AndAlso (Me.FirstToken.IsIsToken And Me.SecondToken.IsEqualsToken) Then
                Return "case " & Me.ThirdToken.ToCSharp & ":"
            End If
            ' The remaining forms render the whole collection and then strip comparison prefixes
            ' from the front. For example, "Is 3" becomes "case 3:".
            s = MyBase.ToCSharp & ":"
            ' Strips leading "IS ", "== " (Is as written) and "= " from the joined text,
            ' case-insensitively and as many times as they appear.
            Do
                If Strings.Left(s, 3).ToUpper = "IS " Or Strings.Left(s, 3) = "== " Then
                    s = Strings.Right(s, s.Length - 3)
                ElseIf Strings.Left(s, 2).ToUpper = "= " Then
                    s = Strings.Right(s, s.Length - 2)
                Else
                    Exit Do
                End If
            Loop
            Return "case " & s
        End Get
    End Property
End Class
