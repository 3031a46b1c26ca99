''' <summary>
''' An Interface declaration line treated as a named aggregate. The overrides tell the base class
''' which keyword identifies the line and how to build its modifier collection and name token.
''' InheritsLine fills SuperInterfaces, ResolveSuperInterfaces resolves those entries, and ToCSharp
''' writes the modifiers, "interface", the name and any base list.
''' </summary>
Public Class InterfaceLine
    Inherits NamedAggregrateLogicalLine

    Public Sub New()
        MyBase.new()
    End Sub

    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

    Dim m_SuperInterfaces As InterfaceNameTokenCollection
    Public Property SuperInterfaces() As InterfaceNameTokenCollection
        Get
            Return m_SuperInterfaces
        End Get
        Set(ByVal Value As InterfaceNameTokenCollection)
            m_SuperInterfaces = Value
        End Set
    End Property

    Public Overrides Function IsInterfaceLine() As Boolean
        Return True
    End Function

    ''' <summary>
    ''' InterfaceNameToken.ResolveTerm searches only base entries whose Definition is set, so
    ''' members inherited from a base are found only after this has run.
    ''' </summary>
    Public Sub ResolveSuperInterfaces()
        Dim itr As InterfaceReferenceToken

        If Not IsNothing(SuperInterfaces) Then
            For Each itr In SuperInterfaces.Contents
                itr.ResolveIdentifier(True)
            Next itr
        End If
    End Sub

    Protected Overrides ReadOnly Property IdentifyingTokenType() As System.Type
        Get
            IdentifyingTokenType = GetType(InterfaceToken)
        End Get
    End Property

    Protected Overrides Function CreateModifierCollection(ByVal tokens As TokenCollection, ByVal startIndex As Integer, ByVal endIndex As Integer) As ModifierTokenCollection
        Return New InterfaceModifierTokenCollection(tokens, startIndex, endIndex)
    End Function

    Protected Overrides Function CreateNameToken(ByVal t As Token) As AggregateNameToken
        Return New InterfaceNameToken(t)
    End Function

    ''' <summary>
    ''' The Interface keyword may appear at any position, so modifiers such as Public before it
    ''' still match.
    ''' </summary>
    Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            ' if it is an empty line forget it
            If u.LogicalTokenCount = 0 Then Return False

            ' if any token is an interface token
            ' we return true
            If u.Tokens.AnyTokenIs(GetType(InterfaceToken)) Then Return True

            Return False
        End Get
    End Property

    Public Overrides ReadOnly Property ToCSharp() As String
        Get
            Dim modifierString As String

            modifierString = Me.Modifiers.ToCSharp()

            ToCSharp = ""

            ' The space is added only when modifiers exist. If the modifiers render as "public",
            ' the result looks like "public interface IFoo : IBar, IBaz".
            If modifierString.Length > 0 Then
                ToCSharp = modifierString & Strings.Space(1)
            End If

            ToCSharp = ToCSharp & "interface " & CType(Name, IdentifierToken).ToCSharp

            If Not IsNothing(SuperInterfaces) Then
                ToCSharp = ToCSharp & " : " & SuperInterfaces.ToCSharp
            End If
        End Get
    End Property
End Class
