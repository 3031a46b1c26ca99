''' <summary>
''' A Declare Function line. It matches lines holding both Declare and Function tokens and names the
''' method from the token after Function. After the shared Declare parsing, it reads an optional
''' return type from the token after the last As and uses it as the return type of the C# extern.
''' </summary>
Public Class ExternalFunctionLine
    Inherits ExternalMethodLine
#Region "Public Properties"
    Public Property ReturnType() As TypeNameToken
    Public Overrides ReadOnly Property IsFunction() As Boolean
        Get
            Return True
        End Get
    End Property
#End Region
#Region "Constructors"
    Public Sub New()
    End Sub
    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub
    Public Shared Function TestFunction() As Boolean
        Return True
    End Function
#End Region
#Region "Parse"
    ''' <summary>
    ''' Both tokens may appear anywhere on the line. A Declare line without any Function token does
    ''' not match.
    ''' </summary>
    Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            If u.LogicalTokenCount = 0 Then Return False
            If u.Tokens.AnyTokenIs(GetType(DeclareToken)) = False Then Return False
            If u.Tokens.AnyTokenIs(GetType(FunctionToken)) Then Return True
            Return False
        End Get
    End Property
    Protected Overrides ReadOnly Property NameToken() As ExternalMethodNameToken
        Get
            Dim pos As Integer
            ' The name is the token right after the first Function token, e.g. index 4 when
            ' Function sits at index 3.
            pos = Me(GetType(FunctionToken), 0) + 1
            If pos = -1 Then Return Nothing
            Return New ExternalFunctionNameToken(Me.Tokens.Contents(pos))
        End Get
    End Property
    Protected Overrides Function Parse() As Boolean
        If MyBase.Parse = False Then Return False
        Dim asPos As Integer

        Me.ReturnType = Nothing
        ' Without an As after the argument list, ReturnType stays Nothing. An As as the final
        ' token has no type after it, so parsing fails.
        asPos = Me.IndexOfLastTokenType(GetType(AsToken))
        ' An As that comes before the last closing parenthesis belongs to a parameter, such as
        ' ByVal x As Long), so it does not give the return type.
        If asPos = -1 OrElse asPos < Me.IndexOfLastTokenType(GetType(RightParenToken)) Then Return True
        If asPos = Me.Tokens.ContentsCount - 1 Then Return False
        Me.ReturnType = New TypeNameToken(Me.Tokens.Contents(asPos + 1))
        Return True
    End Function
#End Region
#Region "ToCSharp"
    Protected Overrides Function CSharpReturnType() As String
        ' A Declare Function with no As returns Object.
        If IsNothing(Me.ReturnType) Then Return "object"
        Return Me.ReturnType.ToCSharp
    End Function
#End Region
End Class
