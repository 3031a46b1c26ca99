''' <summary>
''' Closing-parenthesis token that finds its matching opening parenthesis, looks up the definition
''' the parentheses belong to, and converts itself to C#. MatchingLeftParenToken walks backwards
''' with a nesting counter, and Definition builds on its result. ToCSharp drops the parenthesis that
''' closes TypeOf(x. When ForArray is set, it uses the base array form. Otherwise it adds
''' OptionalParameters before the closing parenthesis.
''' </summary>
Public Class RightParenToken
    Inherits ParenthesisToken

    ''' <summary>
    ''' Text placed before the closing parenthesis in C# output; it is empty by default, so ordinary
    ''' calls are unchanged.
    ''' </summary>
    Private m_OptionalParameters As String = ""

    Public Sub New()
        MyBase.New()
    End Sub

    Public Overrides Function IsRightParenToken() As Boolean
        Return True
    End Function 'IsRightParenToken

    Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, _
                   ByVal logicalLineIndex As Integer)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex)
    End Sub

#Region "OptionalParameters: String"
    '-------------------------------------------------------------------------------
    Public Property OptionalParameters() As String
        Get
            Return m_OptionalParameters
        End Get
        Set(ByVal Value As String)
            m_OptionalParameters = Value
        End Set
    End Property 'OptionalParameters
    '-------------------------------------------------------------------------------
#End Region

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return ")"
        End Get
    End Property 'Keyword

    ''' <summary>
    ''' Returns ] as this token's array form.
    ''' </summary>
    Protected Overrides ReadOnly Property ArrayToken() As String
        Get
            Return "]"
        End Get
    End Property 'ArrayToken

    Public Function MatchingLeftParenToken() As LeftParenToken
        ' The counter starts at -1 so that the first unmatched left parenthesis brings it to 0.
        ' Each inner right parenthesis lowers it, and its partner raises it again. For f(a(b)),
        ' scanning back from the last ) meets ) (-2), then ( (-1), then ( (0), and returns the
        ' parenthesis after f.
        Dim c As Integer = -1
        Dim t As Token = Me.PrevLogicalToken()
        While Not IsNothing(t)
            If t.IsLeftParenToken() Then
                c += 1
                If c = 0 Then
                    Return CType(t, LeftParenToken)
                End If
            End If
            If t.IsRightParenToken() Then
                c -= 1
            End If
            t = t.PrevLogicalToken
        End While
        ' If no matching left parenthesis is found before the start of the line, the result is
        ' Nothing.
        Return Nothing
    End Function

    Public Function Definition() As IIdentifierDefinition
        Dim r As LeftParenToken = MatchingLeftParenToken()
        If IsNothing(r) Then
            Return Nothing
        End If
        Dim t As Token = r.PrevLogicalToken
        If IsNothing(t) Then
            Return Nothing
        End If
        ' For CType(x, T), the token just before the closing parenthesis is the target type; its
        ' identifier is resolved and its definition returned.
        If t.IsCTypeToken Then
            Dim p As Token = Me.PrevLogicalToken()
            If IsNothing(p) Then
                Return Nothing
            End If
            If p.IsIdentifierReferenceToken Then
                Dim ir As IdentifierReferenceToken = CType(p, IdentifierReferenceToken)
                ir.ResolveIdentifier(True)
                Return ir.Definition
            End If
        End If
        ' Otherwise the identifier just before the opening parenthesis, as in Foo(...), supplies
        ' the definition.
        If t.IsIdentifierReferenceToken() Then
            Return CType(t, IdentifierReferenceToken).Definition
        End If
        Return Nothing
    End Function

#Region "ToCSharp Properties"

    Public Overrides ReadOnly Property ToCSharp() As String
        Get
            Dim t As Token = PrevThirdLogicalToken()
            If Not IsNothing(t) Then
                ' TypeOf three tokens back and ( two tokens back means this parenthesis closes
                ' TypeOf(x, so it produces no text.
                If t.IsTypeOfToken() And PrevSecondLogicalToken().IsLeftParenToken() Then
                    Return ""
                End If
            End If
            If ForArray Then
                Return MyBase.ToCSharp
            End If
            Return OptionalParameters & ")"
        End Get
    End Property

#End Region


End Class
