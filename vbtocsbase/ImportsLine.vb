''' <summary>
''' Handles an Imports statement line. It matches a line whose first token is Imports, parses the
''' remaining tokens into ImportDefinitions, and adds those to the owning file's import list. The
''' line itself emits no C#.
''' </summary>
Public Class ImportsLine
    Inherits NonAggregateLogicalLine

    Public Sub New()
        MyBase.new()
    End Sub

    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

    Dim m_importDefinitions As ImportDefinitionCollection
    Public Property ImportDefinitions() As ImportDefinitionCollection
        Get
            ImportDefinitions = m_ImportDefinitions
        End Get
        Set(ByVal Value As ImportDefinitionCollection)
            m_ImportDefinitions = Value
        End Set
    End Property

    Public Overrides Function IsImportsLine() As Boolean
        IsImportsLine = True
    End Function

    Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            ' if we have less than 1 tokens not an imports line
            If u.LogicalTokenCount < 1 Then Return False

            ' if the first token is an imports token
            ' we return true
            If u.FirstLogicalToken.IsImportsToken Then Return True

            Return False
        End Get
    End Property

    Protected Overrides Function Parse() As Boolean
        ' Needs the keyword plus at least one name. The clauses run from the second logical token
        ' to the last.
        If LogicalTokenCount < 2 Then Return False

        ImportDefinitions = New ImportDefinitionCollection(Me, SecondLogicalToken.LogicalLineIndex, LastLogicalToken.LogicalLineIndex)
        ' Registering the definitions with the file is what makes the imports visible outside this
        ' line.
        File.ImportDefinitions.Add(ImportDefinitions)

        Return True
    End Function

    Public Overrides ReadOnly Property ShouldConvertToCSharp() As Boolean
        Get
            Return False
        End Get
    End Property
End Class
