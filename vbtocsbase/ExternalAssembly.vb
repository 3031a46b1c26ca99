' Wraps a reflected assembly so that identifier terms can be resolved against it. ResolveTerm
' tries these in order: a type named directly in the assembly, members of the assembly's standard
' modules, types reached through the file's Imports prefixes, types reached through the project's
' Imports prefixes, and finally namespaces. On the first success it sets the term's definition or
' namespace flag and its resolution kind. Modules and namespaces are gathered by reflection on
' first read and cached in private fields, and reflection failures go to HandleException.
Imports System.Reflection
Imports vbtocsbase.ModResolutionTypes.ResolutionType

Public Class ExternalAssembly
    Inherits ExternalObject
#Region "Public Properties"
    Public Property [Assembly]() As System.Reflection.Assembly
    ''' <summary>
    ''' The text before the first comma of the assembly's full name, e.g. System.Drawing from a full
    ''' name that begins "System.Drawing,". Empty when no assembly is set.
    ''' </summary>
    Public ReadOnly Property Name() As String
        Get
            If Not IsNothing(Me.Assembly) Then
                Dim s() As String
                s = Split(Me.Assembly.FullName, ",")
                If UBound(s) >= 0 Then Return s(0)
            End If
            Return ""
        End Get
    End Property
    Default Public ReadOnly Property StartingTerm(ByVal t As IdentifierReferenceToken) As Integer
        Get
            ' Case-insensitive test on whole name parts. Assembly System.Drawing and token
            ' System.Drawing.Color give 2, the number of name parts; System.DrawingX or no match
            ' gives 0.
            If (t.Value.ToUpper & ".").StartsWith(Me.Name.ToUpper & ".") Then
                Return Split(Me.Name, ".").Length
            End If
            Return 0
        End Get
    End Property
    ''' <summary>
    ''' Looks up the term's own text unless an explicit identifier is given. Each type lookup passes
    ''' throwOnError false and ignoreCase true, so a miss yields Nothing rather than an exception. A
    ''' found type is used only when CanAssignDefinition accepts it; a rejected type falls through
    ''' to the later steps.
    ''' </summary>
    Public Overrides Overloads ReadOnly Property ResolveTerm(ByVal term As Term, Optional ByVal identifier As String = "") As Boolean
        Get
            Dim s As String, et As ExternalModule, found As Boolean, en As System.Type
            Dim im As ImportDefinition

            If identifier = "" Then
                s = term.Term
            Else
                s = identifier
            End If
            ' An empty name cannot resolve, so the method stops before any reflection.
            If s.Length = 0 Then Return False

            If Not IsNothing(Me.Assembly) Then
                en = Me.Assembly.GetType(s, False, True)
                If Not IsNothing(en) Then
                    Dim ext As New ExternalType(en)
                    If term.CanAssignDefinition(ext) Then
                        term.Definition = ext
                        term.ResolutionType = EXTERNAL_ASSEMBLY_TYPE
                        Return True
                    End If
                End If
            End If
            ' See if symbol is a module within the assembly.
            For Each et In Me.ExternalModules.Contents
                ' Every standard module except one named SystemIcons gets a chance to resolve the
                ' name. The first success marks the term as resolved through an assembly module.
                If et.Name <> "SystemIcons" Then
                    found = et.ResolveTerm(term, identifier)
                    If found Then
                        term.ResolutionType = EXTERNAL_ASSEMBLY_MODULE_TYPE
                        Return True
                    End If
                End If
            Next et

            ' Imports prefixes are tried only for the term's own text. For example, a file Imports
            ' of System.Drawing with the term Color looks up System.Drawing.Color.
            If identifier = "" Then
                ' Do the "Imports" in the same file resolve the type?
                For Each im In term.Token.File.ImportDefinitions.Contents
                    If Not IsNothing(Me.Assembly) Then
                        en = Me.Assembly.GetType(im.TypeName.Value & "." & s, False, True)
                        If Not IsNothing(en) Then
                            Dim ext As New ExternalType(en)
                            If term.CanAssignDefinition(ext) Then
                                term.Definition = ext
                                term.ResolutionType = FILE_IMPORTS_EXTERNAL_TYPE
                                Return True
                            End If
                        End If
                    End If
                Next im

                ' Do the Project level "Imports" resolve the type?
                Dim str As String
                ' Project-level prefixes are tried after the file-level ones, so a match through
                ' the file's Imports wins.
                For Each str In term.Token.Project.ImportDefinitions.Values
                    If Not IsNothing(Me.Assembly) Then
                        en = Me.Assembly.GetType(str & "." & s, False, True)
                        If Not IsNothing(en) Then
                            Dim ext As New ExternalType(en)
                            If term.CanAssignDefinition(ext) Then
                                term.Definition = ext
                                term.ResolutionType = PROJECT_IMPORTS_EXTERNAL_TYPE
                                Return True
                            End If
                        End If
                    End If
                Next str
            End If
            ' The namespace check comes last and uses upper case because the namespace table is
            ' keyed in upper case. A plain text prefix also counts as a match.
            If Me.NamespaceMatch(s.ToUpper) Then
                Dim sTemp As String
                Dim sNamespaceArray() As String
                term.ResolutionType = EXTERNAL_ASSEMBLY_NAMESPACE
                term.IsNamespace = True

                ' Any spelling correction realized?
                ' Loop through the term contents for the term that matched this member.
                sNamespaceArray = Split(CStr(Me.Namespaces.Item(s.ToUpper)), ".")
                ' Table values keep the assembly's own casing. The first part that
                ' ShouldCorrectSpelling selects replaces the term's spelling. When only a prefix
                ' matched, there is no exact entry, CStr gives an empty string, and the split
                ' yields one empty part.
                For Each sTemp In sNamespaceArray
                    If ShouldCorrectSpelling(sTemp, term.Term) Then
                        term.Term = sTemp
                        Exit For
                    End If
                Next
                Return True
            End If
            Return False
        End Get
    End Property
    ''' <summary>
    ''' True for an exact key, or when any key starts with the given characters. The test is not by
    ''' whole name parts, so SYS matches SYSTEM.DRAWING just as SYSTEM does.
    ''' </summary>
    Private Function NamespaceMatch(ByVal namespaceString As String) As Boolean
        Dim m As String
        If Me.Namespaces.ContainsKey(namespaceString) Then Return True
        For Each m In Me.Namespaces.Keys
            If Left(m, namespaceString.Length) = namespaceString Then
                Return True
            End If
        Next m
        Return False
    End Function
    ''' <summary>
    ''' Built once on first read from the types in every module that pass ExternalModule.IsModule.
    ''' An empty collection is cached when no assembly is set, and it is not rebuilt if Assembly is
    ''' assigned later.
    ''' </summary>
    Public ReadOnly Property ExternalModules() As ExternalModuleCollection
        Get
            If Not IsNothing(m_ExternalModules) Then
                Return m_ExternalModules
            End If
            m_ExternalModules = New ExternalModuleCollection()
            If Not IsNothing(Me.Assembly) Then
                Dim m As System.Reflection.Module, c As System.Type
                For Each m In Me.Assembly.GetModules
                    ' A module whose GetTypes throws is reported and skipped, and the remaining
                    ' modules are still scanned.
                    Try
                        For Each c In m.GetTypes
                            If ExternalModule.IsModule(c) Then
                                m_ExternalModules.Add(New ExternalModule(c))
                            End If
                        Next c
                    Catch t As Exception
                        HandleException(t)
                    End Try
                Next
            End If
            Return m_ExternalModules
        End Get
    End Property
    Private m_ExternalModules As ExternalModuleCollection
    ''' <summary>
    ''' Maps each upper-cased namespace to its original casing, e.g. SYSTEM.DRAWING to
    ''' System.Drawing. The table is filled lazily unless one is assigned through the setter. If
    ''' Assembly.GetTypes throws, the table stays empty.
    ''' </summary>
    Public Property Namespaces() As Collections.Hashtable
        Get
            If Not IsNothing(m_Namespaces) Then
                Return m_Namespaces
            End If
            m_Namespaces = New Collections.Hashtable()
            If Not IsNothing(Me.Assembly) Then
                Dim c As System.Type
                Try
                    For Each c In Me.Assembly.GetTypes
                        If Not IsNothing(c.Namespace) Then
                            ' Many types share a namespace, and Hashtable.Add throws on a
                            ' duplicate key, so only the first type adds the entry.
                            If Not m_Namespaces.ContainsKey(c.Namespace.ToUpper) Then
                                m_Namespaces.Add(c.Namespace.ToUpper, c.Namespace)
                            End If
                        End If
                    Next c
                Catch t As Exception
                    HandleException(t)
                End Try
            End If
            Return m_Namespaces
        End Get
        Set(ByVal Val As Collections.Hashtable)
            m_Namespaces = Val
        End Set
    End Property
    Private m_Namespaces As Collections.Hashtable
#End Region
#Region "Constructors"
    Public Sub New()
    End Sub
    Public Sub New(ByVal a As System.Reflection.Assembly)
        Me.New()
        Me.Assembly = a
    End Sub
#End Region
End Class
