''' <summary>
''' Recognizes a VB CType(expression, type) call in a token stream and rewrites it as C#. Match
''' starts at a CType token and splits the parenthesized arguments at the first comma outside nested
''' parentheses. It stores the parts in Expression and TargetType and the closing-paren index in
''' EndingPos. ToCSharp reads those stored parts, so it depends on an earlier successful Match.
''' </summary>
Public Class CTypeStatement

    Inherits BuiltInStatement

    Private m_TargetType As StatementTokenCollection

    Public Sub New()
        MyBase.New()
    End Sub

    Public Property TargetType() As StatementTokenCollection
        Get
            Return m_TargetType
        End Get
        Set(ByVal Value As StatementTokenCollection)
            m_TargetType = Value
        End Set
    End Property

    ' CType(estimatedSalary, Integer)
    Default Public Shadows ReadOnly Property Match(ByVal tc As TokenCollection, ByVal startPos As Integer) As Boolean
        Get
            ' Requires CType followed by a left paren; the count check makes sure index startPos +
            ' 1 exists.
            If Not CType(tc.Contents(startPos), Token).IsCTypeToken Then
                Return False
            End If
            If tc.ContentsCount < startPos + 2 Then
                Return False
            End If
            If Not CType(tc.Contents(startPos + 1), Token).IsLeftParenToken Then
                Return False
            End If
            Dim i As Integer
            Dim parenCount As Integer = 0
            Expression = New StatementTokenCollection
            Dim crossParen As Token
            ' Collects the expression up to the first comma at depth zero; e.g. CType(a(1),
            ' Integer) gives a ( 1 ), because the inner parens bring the depth back to zero before
            ' the comma.
            For i = startPos + 2 To tc.ContentsCount - 1
                crossParen = CType(tc.Contents(i), Token)
                If crossParen.IsLeftParenToken Then
                    parenCount += 1
                End If
                If crossParen.IsRightParenToken Then
                    parenCount -= 1
                End If
                If crossParen.IsCommaToken And parenCount = 0 Then
                    Exit For
                End If
                Expression.Add(crossParen)
            Next
            If Expression.ContentsCount = 0 Then
                Return False
            End If
            TargetType = New StatementTokenCollection
            parenCount = 0
            ' Resumes just after the comma. If no comma was found, i is already ContentsCount,
            ' this loop does not run, and the empty TargetType makes Match fail.
            For i = i + 1 To tc.ContentsCount - 1
                crossParen = CType(tc.Contents(i), Token)
                If crossParen.IsLeftParenToken Then
                    parenCount += 1
                End If
                If crossParen.IsRightParenToken Then
                    parenCount -= 1
                End If
                If crossParen.IsRightParenToken And parenCount = -1 Then ' the ) of the ctype
                    Exit For
                End If
                TargetType.Add(crossParen)
            Next
            If TargetType.ContentsCount = 0 Then
                Return False
            End If
            ' If the closing paren is missing, i ends at ContentsCount and Match still succeeds
            ' with every remaining token in TargetType.
            EndingPos = i
            Return True
        End Get
    End Property

    Public Overrides ReadOnly Property ToCSharp() As String
        Get
            ' String and Char targets, compared case-insensitively, become Convert calls instead
            ' of casts.
            Dim upper As String = TargetType.ToCSharp.ToUpper
            If upper = "STRING" Then
                Return "System.Convert.ToString(" & Expression.ToCSharp & ")"
            End If
            If upper = "CHAR" Then
                Return "System.Convert.ToChar(" & Expression.ToCSharp & ")"
            End If
            ' Other targets become a C# cast with parens in the type turned into brackets; e.g.
            ' type text Foo() and expression x give ((Foo[]) (x)).
            Dim t As String = TargetType.ToCSharp
            t = Replace(t, "(", "[")
            If Not IsNothing(t) Then
                t = Replace(t, ")", "]")
                If IsNothing(t) Then
                    t = ""
                End If
            End If
            Return "((" & t & ") (" & Expression.ToCSharp & "))"
        End Get
    End Property
End Class
