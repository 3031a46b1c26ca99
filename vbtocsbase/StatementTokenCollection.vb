''' <summary>
''' Token range for a statement or expression, with special C# output for simple New expressions and
''' a fall back to the base conversion for every other shape.
''' </summary>
Public Class StatementTokenCollection
    Inherits TokenCollection

#Region "Constructors"

    Public Sub New()
        MyBase.New()
    End Sub 'New

    Public Sub New(ByVal tokenCollection As TokenCollection, _
                   ByVal startIndex As Integer, _
                   ByVal endIndex As Integer)
        MyBase.New(tokenCollection, startIndex, endIndex)
    End Sub 'New

#End Region

#Region "Functions"


    Public Overrides ReadOnly Property ToCSharp() As String
        Get

            'New ClassName
            If Me.ContentsCount = 2 _
                AndAlso Me.FirstToken.Value.ToUpper = "NEW" Then
                ' Two tokens, as in New Foo, become new Foo(), with the class name copied as
                ' written.
                Return "new " & Me.SecondToken.Value & "()"
            End If
            'New Array()
            If Me.ContentsCount = 6 _
                AndAlso (Me.FirstToken.Value.ToUpper = "NEW" _
                And Me.ThirdToken.IsLeftParenToken _
                And Me.FourthToken.IsRightParenToken _
                And Me.FifthToken.IsArrayStartToken) Then
                ' Six tokens, as in New T() {x with no closing token, become new T[] {x. T and x
                ' are converted through their own ToCSharp.
                Return "new " & Me.SecondToken.ToCSharp & "[] {" & Me.SixthToken.ToCSharp
            End If
            'New Array()
            If Me.ContentsCount = 7 _
                AndAlso (Me.FirstToken.Value.ToUpper = "NEW" _
                And Me.ThirdToken.IsLeftParenToken _
                And Me.FourthToken.IsRightParenToken _
                And Me.FifthToken.IsArrayStartToken _
                And Me.SeventhToken.IsArrayEndToken) Then
                ' Seven tokens ending with a closing array token, as in New T() {x}, become new
                ' T[] {x}.
                Return "new " & Me.SecondToken.ToCSharp & "[] {" & Me.SixthToken.ToCSharp & "}"
            End If
            Return MyBase.ToCSharp
        End Get

    End Property

#End Region

End Class
