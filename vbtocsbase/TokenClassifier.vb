' Turns an undefined token into its specific token type. Empty text becomes a blank token, and
' text matching a keyword becomes an instance of that keyword's class, found in a table built by
' reflection over every concrete KeywordToken subclass in this assembly. Otherwise numeric and
' date literal forms are tried in a fixed order, and a C after a string turns the string into a
' character token. Anything left becomes an identifier reference. The keyword table is shared and
' built on first use.
Option Strict On
Option Explicit On

Imports System.Reflection 'For analyzing tokens

Public Class TokenClassifier
    Inherits Classifier

    Public Shared ReadOnly Property Classify( _
    ByVal undefinedToken As UndefinedToken) As Token
        Get
            Dim m As UndefinedToken
            Dim classifiedToken As Token
            Dim characterToken As CharacterToken

            m = undefinedToken
            If m.Value.Length = 0 Then
                Return New BlankToken(m.LogicalLineTokenCollection, m.LogicalLineIndex)
            End If
            ' Keys are upper-cased keyword text, so then, THEN and Then all find ThenToken.
            If Keywords.Contains(m.Value.ToUpper) Then
                'Actaully change the type of the token to KeywordToken

                'Classified token is still a Keyword Token, just gave it extra type info.
                'If have specific type of Token for Keyword, set it appropriately
                classifiedToken = DirectCast( _
                Activator.CreateInstance(CType(Keywords(m.Value.ToUpper), System.Type)), Token)
                classifiedToken.LogicalLineTokenCollection = m.LogicalLineTokenCollection
                classifiedToken.LogicalLineIndex = m.LogicalLineIndex
                Return classifiedToken
            Else
                ' These instances exist only to call Match; the first form that matches wins, so
                ' the order decides text that more than one form accepts.
                Dim decimalToken As New DecimalToken
                Dim integerToken As New IntegerToken
                Dim hexToken As New HexToken
                Dim octalToken As New OctalToken
                Dim dateToken As New DateToken
                Dim floatingPointToken As New FloatingPointToken

                If decimalToken.Match(m.Value) Then _
                    Return New DecimalToken(m.LogicalLineTokenCollection, _
                    m.LogicalLineIndex, m.Value)
                If integerToken.Match(m.Value) Then _
                    Return New IntegerToken(m.LogicalLineTokenCollection, _
                    m.LogicalLineIndex, m.Value)
                If hexToken.Match(m.Value) Then _
                    Return New HexToken(m.LogicalLineTokenCollection, _
                    m.LogicalLineIndex, m.Value)
                If octalToken.Match(m.Value) Then _
                    Return New OctalToken(m.LogicalLineTokenCollection, _
                    m.LogicalLineIndex, m.Value)
                If dateToken.Match(m.Value) Then _
                    Return New DateToken(m.LogicalLineTokenCollection, _
                    m.LogicalLineIndex, m.Value)
                If floatingPointToken.Match(m.Value) Then _
                    Return New FloatingPointToken(m.LogicalLineTokenCollection, _
                    m.LogicalLineIndex, m.Value)

                ' For a C right after a string token, as in "x"c, the string token's slot is given
                ' a character token and Nothing is returned for the C itself.
                If m.Value.ToUpper = "C" And Not IsNothing(m.PrevLogicalToken) Then
                    If m.PrevLogicalToken.IsStringToken Then
                        characterToken = DirectCast(m.PrevLogicalToken, StringToken). _
                            ToCharacterToken
                        m.SetPrevLogicalToken(characterToken)
                        Return Nothing
                    End If
                End If

                Return New IdentifierReferenceToken(m.LogicalLineTokenCollection, _
                    m.LogicalLineIndex, m.Value)
            End If
        End Get
    End Property

    '## all Private Shared Member Variables are special resources--they change in a
    '## special way and are resources that should be switched out when running multiple
    '## convertions in parallel.
    Private Shared m_keywords As Hashtable

    Private Shared Property Keywords() As Hashtable
        Get
            ' Built on first read; later reads reuse the same table.
            If IsNothing(m_keywords) Then InitializeKeywords()
            Return m_keywords
        End Get
        Set(ByVal Value As Hashtable)
            m_keywords = Value
        End Set
    End Property

    ''' <summary>
    ''' Instantiates each concrete KeywordToken subclass once to read its Keyword; two classes with
    ''' the same keyword text would make Hashtable.Add throw.
    ''' </summary>
    Private Shared Sub InitializeKeywords()
        Dim assembly As System.Reflection.Assembly = GetType(TokenClassifier).Assembly
        Dim t As Token
        Dim tokenType As System.Type

        m_keywords = New Hashtable
        For Each tokenType In assembly.GetTypes()
            If tokenType.IsSubclassOf(GetType(KeywordToken)) AndAlso _
            Not tokenType.IsAbstract Then
                t = DirectCast(Activator.CreateInstance(tokenType), KeywordToken)
                m_keywords.Add(DirectCast(t, KeywordToken).Keyword.ToUpper, tokenType)
            End If
        Next
    End Sub
End Class
