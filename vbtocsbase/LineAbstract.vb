''' <summary>
''' Base for source lines that ties a token collection to its VBFile, and through that file to the
''' project and its namespaces. Each constructor points the collection's Line back at the new line.
''' AllTokensOfType searches the tokens by exact runtime type.
''' </summary>
Public MustInherit Class LineAbstract
    Inherits VBConverterObject
    Protected m_tokens As LineTokenCollection
    ''' <summary>
    ''' Subclasses must return a usable collection already during construction, because each
    ''' constructor reads Tokens.
    ''' </summary>
    Public MustOverride Property Tokens() As LineTokenCollection

    Private m_file As VBFile
    Public Sub New()
        Tokens.Line = Me
    End Sub
    Public Sub New(ByVal vbFile As VBFile)
        Me.File = vbFile
        Tokens.Line = Me
    End Sub
    Public Sub New(ByVal vbFile As VBFile, ByVal tokens As TokenCollection)
        Me.File = vbFile
        ' Contents come from CopyContents of the given collection, and only after that is the back
        ' reference to this line set.
        Me.Tokens.Contents = tokens.CopyContents
        Me.Tokens.Line = Me
    End Sub

#Region "accessors"
    ReadOnly Property TokenCount() As Integer
        Get
            Return Tokens.ContentsCount
        End Get
    End Property

    Property File() As VBFile
        Get
            Return m_file
        End Get
        Set(ByVal Value As VBFile)
            m_file = Value
        End Set
    End Property

    ReadOnly Property Project() As VBProjectFile
        Get
            ' File must be set first, and the parameterless constructor does not set it.
            Return File.ProjectFile
        End Get
    End Property

    ReadOnly Property Namespaces() As NamespaceIndexedCollection

        Get
            Return Me.Project.Namespaces
        End Get
    End Property
#End Region

#Region "query"
    Overridable ReadOnly Property AllTokensOfType(ByVal type As Type) As TokenCollection
        Get
            AllTokensOfType = New TokenCollection
            Dim t As Token
            For Each t In Tokens.Contents
                ' Compares exact runtime types, so tokens of a subclass of the given type are not
                ' collected.
                If t.GetType Is type Then
                    AllTokensOfType.Add(t)
                End If
            Next
        End Get
    End Property

#End Region

End Class
