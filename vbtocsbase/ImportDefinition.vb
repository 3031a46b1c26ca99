''' <summary>
''' Splits an Imports line's token range into comma-separated clauses and builds one
''' ImportDefinition for each. A definition holds either a type name alone or an alias together with
''' a type name. Each definition built from a valid clause adds its namespace to the project's
''' AllImportedNamespaces.
''' </summary>
Public Class ImportDefinitionCollection
    Inherits VBConverterObjectCollection

    Public Sub New()
        MyBase.new()
    End Sub

    Public Sub New(ByVal line As ImportsLine, ByVal startIndex As Integer, ByVal endIndex As Integer)
        Me.New()

        Dim ct As Token
        Dim i As Integer
        Dim j As Integer

        For i = startIndex To endIndex
            ct = CType(line.Tokens.Contents(i), Token)

            j = i
            ' The loop variable jumps to the next comma at or after j, builds a definition for the
            ' tokens before it, and Next then steps past the comma. When no comma remains, i
            ' becomes endIndex + 1. For example, "A , B = C" at indexes 1 to 5 gives clauses 1..1
            ' and 3..5.
            i = line(GetType(CommaToken), j)
            If i = -1 Then i = endIndex + 1

            Me.Add(New ImportDefinition(line, j, i - 1))
        Next i
    End Sub
End Class

Public Class ImportDefinition
    Inherits VBConverterObject

    Public Sub New()
        MyBase.new()
    End Sub

    Public Sub New(ByVal line As ImportsLine, ByVal startIndex As Integer, ByVal endIndex As Integer)
        Me.New()

        AliasName = Nothing
        TypeName = Nothing

        Me.Line = line

        ' A single token is a plain namespace. A three-token clause is taken as alias, separator
        ' and name, and the middle token is not checked. Any other length sets ParseError and
        ' leaves both names Nothing, so no namespace is registered.
        If startIndex = endIndex Then
            TypeName = New ImportTypeNameToken(CType(line.Tokens.Contents(startIndex), Token))
        ElseIf startIndex + 2 = endIndex Then
            AliasName = New ImportAliasNameToken(CType(line.Tokens.Contents(startIndex), Token))
            TypeName = New ImportTypeNameToken(CType(line.Tokens.Contents(endIndex), Token))
        Else
            line.ParseError = True
            Exit Sub
        End If

        Line.File.ProjectFile.AllImportedNamespaces.Add(TypeName.Value)
    End Sub

    Dim m_line As ImportsLine
    Public Property Line() As ImportsLine
        Get
            Return m_line
        End Get
        Set(ByVal Value As ImportsLine)
            m_line = Value
        End Set
    End Property

    ' the name that maps to imports name
    Dim m_AliasName As ImportAliasNameToken
    Public Property AliasName() As ImportAliasNameToken
        Get
            Return m_AliasName
        End Get
        Set(ByVal Value As ImportAliasNameToken)
            m_AliasName = Value
        End Set
    End Property

    ' the name of the import name space
    Dim m_TypeName As ImportTypeNameToken
    Public Property TypeName() As ImportTypeNameToken
        Get
            Return m_TypeName
        End Get
        Set(ByVal Value As ImportTypeNameToken)
            m_TypeName = Value
        End Set
    End Property
End Class
