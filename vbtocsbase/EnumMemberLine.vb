''' <summary>
''' One member line inside an Enum: Parse takes the first token as the name and, after an "=", the
''' rest as a constant expression. ToCSharp writes "Name" or "Name = expr" and appends a comma only
''' when the next significant line is another member, so the last member has none.
''' </summary>
Public Class EnumMemberLine
    Inherits NonAggregateLogicalLine
#Region "New"
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub
#End Region
#Region "Tests"
    Public Overrides Function IsEnumMemberLine() As Boolean
        Return True
    End Function
#End Region
#Region "Variables"
    Private m_Name As EnumMemberNameToken
    Private m_Expression As ConstantExpressionTokenCollection
#End Region
#Region "Properties"
    Public Property Name() As EnumMemberNameToken
        Get
            Return m_Name
        End Get
        Set(ByVal Value As EnumMemberNameToken)
            m_Name = Value
        End Set
    End Property
    Public Property Expression() As ConstantExpressionTokenCollection
        Get
            Return m_Expression
        End Get
        Set(ByVal Value As ConstantExpressionTokenCollection)
            m_Expression = Value
        End Set
    End Property
#End Region
#Region "Parse"
    Protected Overrides Function Parse() As Boolean
        ' Both are reset so an earlier parse leaves no stale expression.
        Name = Nothing : Expression = Nothing
        'First identify the name
        Name = New EnumMemberNameToken(Me.FirstLogicalToken)
        ' A lone name like "Red" parses successfully with no expression.
        If LogicalTokenCount > 1 Then
            'If there are more than two logical tokens, the second one should be the equals
            If Not SecondLogicalToken.IsEqualsToken Then Return False
        Else
            'No more tokens
            Return True
        End If
        'If we got here, there are more tokens and the second one is an =
        Expression = New ConstantExpressionTokenCollection(Me.Tokens, ThirdLogicalToken.LogicalLineIndex, LastLogicalToken.LogicalLineIndex)
        Return True
    End Function
#End Region
#Region "Convert"

    Public Overrides ReadOnly Property ToCSharp() As String
        Get
            Dim s As String = Name.ToCSharp
            If Not IsNothing(Expression) Then
                s = s & " = " & Me.Expression.ToCSharp
            End If
            ' E.g. members Red and Green = 2 give "Red," then "Green = 2" when Green is last.
            If NextSigificantLine.IsEnumMemberLine Then s = s & ","
            Return s
        End Get
    End Property

#End Region
End Class
