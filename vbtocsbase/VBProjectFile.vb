' Loads a Visual Basic project description from its XML file, parses every VB source file it
' lists, runs a fixed series of project-wide passes over the parsed lines and tokens, and writes a
' converted C# project under a CS subfolder of the project directory. ReadFile must run first: it
' fills RootNamespace, the imports, the assembly references and the VbFiles and NonVbFiles
' collections that all later passes iterate. DoConversion then drives the passes in a set order,
' and each pass opens and closes a task on the shared PctDoneComputer so progress is reported per
' stage. After writing, the generated project is compiled repeatedly through CSharpCompiler while
' FixProject keeps returning True, until a compile cap is hit or an error set repeats, and the
' final errors are handed out to the files they belong to.
Option Strict Off
Option Explicit On 

Imports System
Imports System.Xml
Imports System.Collections
Imports System.Xml.Serialization
Imports System.IO
Imports System.Reflection

' Project file defines a visual basic project
Public Class VBProjectFile
	Inherits VBFileObject
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal fileName As String)
        MyBase.New(fileName)
    End Sub
    Private m_VbFiles As Hashtable
	''' <summary>
	''' Holds relative paths of listed files that do not end in .vb, kept as written in the project
	''' rather than upper-cased; ConvertToCSharp copies each one unchanged into the target
	''' directory.
	''' </summary>
	Private m_NonVbFiles As ArrayList
	Private m_Namespaces As NamespaceIndexedCollection
	Private m_RootNamespace As String
	''' <summary>
	''' Keyed and valued by the same imported namespace string, so a namespace listed twice makes
	''' Hashtable.Add throw during ReadFile.
	''' </summary>
	Private m_ImportDefinitions As Hashtable
	Private m_References As AssemblyReferenceCollection
	Private m_AllImportedNamespaces As ImportedNamespaceIndexedCollection

    Private m_Identifiers As FullyQualifiedIdentifierIndexedCollection

    'contains the object that implements main()
    Private m_StartupObject As String

    Private m_ConversionProblems As ConversionProblemCollection

    ''' <summary>
    ''' Created on first read so callers never get Nothing unless Nothing is assigned;
    ''' ConvertToCSharp replaces it with the error list of the last compile.
    ''' </summary>
    Public Property CompilerErrors() As CompilerErrorCollection
        Get
            If IsNothing(m_CompilerErrors) Then m_CompilerErrors = New CompilerErrorCollection
            Return m_CompilerErrors
        End Get
        Set(ByVal Value As CompilerErrorCollection)
            m_CompilerErrors = Value
        End Set
    End Property
    Private m_CompilerErrors As CompilerErrorCollection

    ''' <summary>
    ''' Unlike the collection properties this is not created on demand: DoConversion assigns a new
    ''' one, and Parse and every other pass call it directly, so it has to be set before any pass
    ''' runs.
    ''' </summary>
    Public Property PctDoneComputer() As ProjectPctDoneComputer
        Get
            Return m_PctDoneComputer
        End Get
        Set(ByVal Value As ProjectPctDoneComputer)
            m_PctDoneComputer = Value
        End Set
    End Property
    Private m_PctDoneComputer As ProjectPctDoneComputer

    Public Property ConversionProblems() As ConversionProblemCollection
        Get
            If IsNothing(m_ConversionProblems) Then m_ConversionProblems = New ConversionProblemCollection
            Return m_ConversionProblems
        End Get
        Set(ByVal Value As ConversionProblemCollection)
            m_ConversionProblems = Value
        End Set
    End Property

    ''' <summary>
    ''' Sums PhysicalLines.ContentsCount over every VB file; with no VB files the result is 0.
    ''' </summary>
    Public ReadOnly Property NbrPhysicalLines() As Integer
		Get
			Dim nbrLines As Integer = 0

			Dim vbFile As VBFile
			For Each vbFile In Me.VbFiles.Values
				nbrLines += vbFile.PhysicalLines.ContentsCount
			Next

			Return nbrLines
		End Get
	End Property

    ' Startup Object Property
    Public Property StartupObject() As String
        Get
            Return m_StartupObject
        End Get
        Set(ByVal Value As String)
            m_StartupObject = Value
        End Set
    End Property

    Public Property AllImportedNamespaces() As ImportedNamespaceIndexedCollection
        Get
            If IsNothing(m_AllImportedNamespaces) Then m_AllImportedNamespaces = New ImportedNamespaceIndexedCollection
            Return m_AllImportedNamespaces
        End Get
        Set(ByVal Value As ImportedNamespaceIndexedCollection)
            m_AllImportedNamespaces = Value
        End Set
    End Property
    ''' <summary>
    ''' Created empty on first access like the other collection properties here, so readers get
    ''' Nothing only after Nothing is assigned through the setter.
    ''' </summary>
    Public Property Identifiers() As FullyQualifiedIdentifierIndexedCollection
        Get
            If IsNothing(m_Identifiers) Then m_Identifiers = New FullyQualifiedIdentifierIndexedCollection
            Return m_Identifiers
        End Get
        Set(ByVal Value As FullyQualifiedIdentifierIndexedCollection)
            m_Identifiers = Value
        End Set
    End Property

    Public Property References() As AssemblyReferenceCollection
        Get
            If IsNothing(m_References) Then m_References = New AssemblyReferenceCollection
            Return m_References
        End Get
        Set(ByVal Value As AssemblyReferenceCollection)
            m_References = Value
        End Set
    End Property

    ' VbFiles is the collection of the project's VB files, keyed by upper-case relative path
    Public Property VbFiles() As Hashtable
        Get
            If IsNothing(m_VbFiles) Then
                m_VbFiles = New Hashtable
            End If
            Return m_VbFiles
        End Get
        Set(ByVal Value As Hashtable)
            m_VbFiles = Value
        End Set
    End Property

    ' NonVbFiles is the collection of all the files to be copied to the target directory
    Public Property NonVbFiles() As ArrayList
        Get
            If IsNothing(m_NonVbFiles) Then
                m_NonVbFiles = New ArrayList
            End If
            Return m_NonVbFiles
        End Get
        Set(ByVal Value As ArrayList)
            m_NonVbFiles = Value
        End Set
    End Property

    ' ImportDefinitions
    Public Property ImportDefinitions() As Hashtable
        Get
            If IsNothing(m_ImportDefinitions) Then
                m_ImportDefinitions = New Hashtable
            End If
            Return m_ImportDefinitions
        End Get
        Set(ByVal Value As Hashtable)
            m_ImportDefinitions = Value
        End Set
    End Property

    ' Namespaces
    Public Property Namespaces() As NamespaceIndexedCollection
        Get
            If IsNothing(m_Namespaces) Then
                m_Namespaces = New NamespaceIndexedCollection
            End If
            Return m_Namespaces
        End Get
        Set(ByVal Value As NamespaceIndexedCollection)
            m_Namespaces = Value
        End Set
    End Property

    ''' <summary>
    ''' Set in ReadFile from the Settings element, and set to an empty string when that element or
    ''' its RootNamespace attribute is missing.
    ''' </summary>
    Public Property RootNamespace() As String
        Get
            Return m_RootNamespace
        End Get
        Set(ByVal Value As String)
            m_RootNamespace = Value
        End Set
    End Property

    ''' <summary>
    ''' Adds up Lines.Count for every VB file; if any file throws, for example because its Lines
    ''' collection is Nothing, the exception is handled and the partial total so far is returned.
    ''' </summary>
    Public ReadOnly Property TotalLines() As Integer
        Get
            Dim total As Integer = 0
            Try
                Dim vbFile As VBFile
                For Each vbFile In Me.VbFiles.Values
                    total += vbFile.Lines.Count
                Next vbFile
                Return total
            Catch ex As Exception
                HandleException(ex)
                Return total
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Default property, so project("ClassLine") gathers the matching logical lines from every VB
    ''' file into one new collection, visiting files in Hashtable enumeration order. On an exception
    ''' the lines gathered so far are returned.
    ''' </summary>
    Default Public ReadOnly Property LogicalLinesOfType(ByVal lineTypeName As String) As LogicalLineCollection
        Get
            Dim logicalLines As New LogicalLineCollection
            Try
                Dim vbFile As VBFile
                For Each vbFile In Me.VbFiles.Values
                    logicalLines.Add(vbFile.LogicalLinesOfType(lineTypeName))
                Next
                Return logicalLines
            Catch ex As Exception
                HandleException(ex)
                Return logicalLines
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Follows the same gathering pattern as LogicalLinesOfType, selecting lines by a contained
    ''' token type name instead of by line type.
    ''' </summary>
    Public ReadOnly Property LogicalLinesContainingTokenType(ByVal tokenTypeName As String) As LogicalLineCollection
        Get
            Dim logicalLines As New LogicalLineCollection
            Try
                Dim vbFile As VBFile
                For Each vbFile In Me.VbFiles.Values
                    logicalLines.Add(vbFile.LogicalLinesContainingTokenType(tokenTypeName))
                Next
                Return logicalLines
            Catch ex As Exception
                HandleException(ex)
                Return logicalLines
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Follows the same gathering pattern, but collects physical lines rather than logical lines.
    ''' </summary>
    Public ReadOnly Property PhysicalLinesContainingTokenType(ByVal tokenTypeName As String) As PhysicalLineCollection
        Get
            Dim physicalLines As New PhysicalLineCollection
            Try
                Dim vbFile As VBFile
                For Each vbFile In Me.VbFiles.Values
                    physicalLines.Add(vbFile.PhysicalLinesContainingTokenType(tokenTypeName))
                Next
                Return physicalLines
            Catch ex As Exception
                HandleException(ex)
                Return physicalLines
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Reads in a fixed order: the base file read, then root namespace and startup object from
    ''' Settings, then Import namespaces, then References, then File entries. Everything sits in one
    ''' outer Try, so an exception at any step goes to HandleException and the later sections are
    ''' left unread.
    ''' </summary>
    Public Overrides Sub ReadFile()
		Try
			MyBase.ReadFile()
            Dim projectDocument As New System.Xml.XmlDocument
            Dim reader As New System.Xml.XmlTextReader(Me.FileName)
            ' Clearing XmlResolver keeps the reader from fetching external DTDs or entities that
            ' the project file names.
            reader.XmlResolver = Nothing
            projectDocument.Load(reader)
            Dim settings As System.Xml.XmlNode = XmlNodeNamed(projectDocument, "Settings")
            ' This inner Try covers only the RootNamespace attribute, so a Settings element
            ' without that attribute falls back to an empty root namespace instead of ending the
            ' whole read.
            Try
                If Not IsNothing(settings) Then
                    Me.RootNamespace = settings.Attributes("RootNamespace").Value
                Else
                    Me.RootNamespace = ""
                End If
            Catch ex As Exception
                HandleException(ex)
                Me.RootNamespace = ""
            End Try

            ' Namespaces receives the value taken from the node that XmlNodeNamed returned; the
            ' loop below then reassigns RootNamespace for every Settings/RootNamespace attribute
            ' found, so the last one wins.
            Me.Namespaces.Add(Me.RootNamespace)
            Dim rootNamespaceAttribute As String
			For Each rootNamespaceAttribute In XmlAttributesNamed(projectDocument, "Settings", "RootNamespace")
				Me.RootNamespace = rootNamespaceAttribute
			Next

            ' With no Settings element, StartupObject keeps whatever value it already had.
            If Not IsNothing(settings) Then
                Me.StartupObject = settings.Attributes("StartupObject").Value
            End If

            ' Each Import/Namespace attribute value is recorded twice: as both key and value in
            ' ImportDefinitions, and as an entry in AllImportedNamespaces.
            Dim importedNamespaces As ArrayList = XmlAttributesNamed(projectDocument, "Import", "Namespace")
            Dim importedNamespace As String
            For Each importedNamespace In importedNamespaces
                Me.ImportDefinitions.Add(importedNamespace, importedNamespace)
                Me.AllImportedNamespaces.Add(importedNamespace)
            Next

            ' Read in the references
            Dim referenceNode As Xml.XmlNode = XmlNodeNamed(projectDocument, "References")
            ' XmlNodesNamed searches the References node found above, and each Reference child
            ' becomes one AssemblyReference.
            Dim referenceNodes As ArrayList = XmlNodesNamed(referenceNode, "Reference")
            Dim viewingNode As Xml.XmlNode
            Dim viewingReference As AssemblyReference
            For Each viewingNode In referenceNodes
                ' Every attribute is optional; a missing one leaves that property at its default,
                ' and WriteProjectReferences later writes only the non-empty ones.
                viewingReference = New AssemblyReference

                ' add the attributes
                If Not IsNothing(viewingNode.Attributes("Name")) Then viewingReference.Name = viewingNode.Attributes("Name").Value
                If Not IsNothing(viewingNode.Attributes("AssemblyName")) Then viewingReference.AssemblyName = viewingNode.Attributes("AssemblyName").Value

                If Not IsNothing(viewingNode.Attributes("Guid")) Then viewingReference.Guid = viewingNode.Attributes("Guid").Value
                If Not IsNothing(viewingNode.Attributes("VersionMajor")) Then viewingReference.VersionMajor = viewingNode.Attributes("VersionMajor").Value
                If Not IsNothing(viewingNode.Attributes("VersionMinor")) Then viewingReference.VersionMinor = viewingNode.Attributes("VersionMinor").Value
                If Not IsNothing(viewingNode.Attributes("Lcid")) Then viewingReference.Lcid = viewingNode.Attributes("Lcid").Value
                If Not IsNothing(viewingNode.Attributes("WrapperTool")) Then viewingReference.WrapperTool = viewingNode.Attributes("WrapperTool").Value
                If Not IsNothing(viewingNode.Attributes("HintPath")) Then viewingReference.HintPath = viewingNode.Attributes("HintPath").Value

                viewingReference.Project = Me

                Me.References.Add(viewingReference)
            Next viewingNode

            ' The minimum references added by VB in every project are
            ' Microsoft.VisualBasic and mscorlib, so ensure that these are there
            ' to prevent compile errors.
            If Not Me.References.ContainsAssemblyNamed("Microsoft.VisualBasic") Then
                ' The default references get only Name and AssemblyName, so WriteProjectReferences
                ' emits just those two attributes for them.
                viewingReference = New AssemblyReference
                viewingReference.Name = "Microsoft.VisualBasic"
                viewingReference.AssemblyName = "Microsoft.VisualBasic"
                viewingReference.Project = Me
                Me.References.Add(viewingReference)
            End If
            If Not Me.References.ContainsAssemblyNamed("mscorlib") Then
                viewingReference = New AssemblyReference
                viewingReference.Name = "mscorlib"
                viewingReference.AssemblyName = "mscorlib"
                viewingReference.Project = Me
                Me.References.Add(viewingReference)
            End If

            ' Every File/RelPath attribute is classified: paths of three characters or fewer, and
            ' paths that resolve outside the project directory, are skipped entirely; the rest are
            ' split by a case-insensitive .vb suffix. For example Forms\Main.Vb becomes a VBFile
            ' keyed FORMS\MAIN.VB, App.ico goes to NonVbFiles, and ..\Shared\Util.vb is dropped.
            Dim allFiles As ArrayList = XmlAttributesNamed(projectDocument, "File", "RelPath")
            Dim fileName As String
			For Each fileName In allFiles
                If fileName.Length > 3 AndAlso IsWithinDirectory(Me.Directory, fileName) Then
                    If Right(fileName, 3).ToUpper = ".VB" Then
                        ' The VBFile gets the absolute path and a link back to this project; a
                        ' RelPath listed twice, in any letter case, makes Hashtable.Add throw.
                        Dim vbFile As New VBFile(Me.Directory & "\" & fileName)
                        vbFile.ProjectFile = Me
                        Me.VbFiles.Add(fileName.ToUpper, vbFile)
                    Else
                        Me.NonVbFiles.Add(fileName)
                    End If
                End If
            Next fileName
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Parses every VB file once and reports progress after each file. It raises a FileParsed event
    ''' carrying the file's line count, which is 0 when parsing left Lines as Nothing.
    ''' </summary>
    Public Sub Parse()
        Me.PctDoneComputer.StartNextTask()
        Dim nbrProcessed As Integer = 0
        Dim nbrToProcess As Integer = Me.VbFiles.Count
        Dim nbrLines As Integer = 0
        Dim vbFile As VBFile
        For Each vbFile In Me.VbFiles.Values
            vbFile.Parse()
            nbrProcessed += 1
            Me.PctDoneComputer.SetCurrentTaskPctDone(nbrProcessed, nbrToProcess)
            If IsNothing(vbFile.Lines) Then
                nbrLines = 0
            Else
                nbrLines = vbFile.Lines.Count
            End If
            VBConverterObject.RaiseConversionEvent(ConversionEventType.FileParsed, vbFile, nbrLines, vbFile.FileName & " Parsed")
        Next
        Me.PctDoneComputer.EndTask()
    End Sub

    ''' <summary>
    ''' Runs four stages, each as its own progress task: superclasses, superinterfaces, type names,
    ''' and then every IdentifierReferenceToken. Identifier references are therefore resolved only
    ''' after the class hierarchy and the type names have been.
    ''' </summary>
    Public Sub ResolveIdentifiers()
        ResolveSuperclasses()
        ResolveSuperinterfaces()
        Me.ResolveTypeNames()

        Me.PctDoneComputer.StartNextTask()
        Dim nbrProcessed As Integer = 0
        Dim progressCounter As Integer = 0
        Dim token As IdentifierReferenceToken
        Dim nbrToProcess As Integer = Me.IdentifierReferenceTokens.ContentsCount
        For Each token In Me.IdentifierReferenceTokens.Contents.Values
            token.ResolveIdentifier(True)
            nbrProcessed += 1
            progressCounter += 1
            ' Progress and status are refreshed only on every fifth token. With 12 tokens, updates
            ' happen after tokens 5 and 10, and the remaining two are covered when EndTask closes
            ' the stage.
            If progressCounter = 5 Then
                progressCounter = 0
                Me.PctDoneComputer.SetCurrentTaskPctDone(nbrProcessed, nbrToProcess)
                vbtocsbase.StatusMessage("Converting: " & token.LogicalLine.Text)
            End If
        Next token
        Me.PctDoneComputer.EndTask()
    End Sub

    Private m_IdentifierReferenceTokens As IdentifierReferenceTokenCollection
    ''' <summary>
    ''' Read-only and created empty on first access; this class only iterates it, in
    ''' ResolveIdentifiers.
    ''' </summary>
    Public ReadOnly Property IdentifierReferenceTokens() As IdentifierReferenceTokenCollection
        Get
            If IsNothing(m_IdentifierReferenceTokens) Then
                m_IdentifierReferenceTokens = New IdentifierReferenceTokenCollection
            End If
            Return Me.m_IdentifierReferenceTokens
        End Get
    End Property

    Public Property TypeNameTokens() As TypeNameTokenCollection
        Get
            If IsNothing(Me.m_TypeNameTokens) Then Me.m_TypeNameTokens = New TypeNameTokenCollection
            Return Me.m_TypeNameTokens
        End Get
        Set(ByVal Value As TypeNameTokenCollection)
            Me.m_TypeNameTokens = Value
        End Set
    End Property
    Private m_TypeNameTokens As TypeNameTokenCollection

    ''' <summary>
    ''' Works in two complete sweeps over every logical line of every file: the first lets each
    ''' routine line gather its override information, and the second processes it. Keeping the
    ''' sweeps separate means a routine handled early already has the data gathered from routines in
    ''' files enumerated later.
    ''' </summary>
    Public Sub ProcessMethodOverrides()
        Me.PctDoneComputer.StartNextTask()

        Dim abstractLine As LogicalLine

        ' Build the method override information
        Dim vbFile As VBFile
        For Each vbFile In VbFiles.Values
            For Each abstractLine In vbFile.AllLogicalLines.Contents
                If abstractLine.IsRoutineLineAbstract() Then
                    CType(abstractLine, RoutineLineAbstract).PopulateMethodOverrides()
                End If
            Next abstractLine
        Next

        ' process the method overrides
        For Each vbFile In VbFiles.Values
            For Each abstractLine In vbFile.AllLogicalLines.Contents
                If abstractLine.IsRoutineLineAbstract() Then
                    CType(abstractLine, RoutineLineAbstract).ProcessMethodOverrides()
                End If
            Next abstractLine
        Next
        Me.PctDoneComputer.EndTask()
    End Sub

    ' Resolve Type Names
    Private Sub ResolveTypeNames()
        Dim nbrProcessed As Integer = 0
        Dim typeNameToken As typeNameToken
        Dim nbrToProcess As Integer = Me.TypeNameTokens.ContentsCount
        Dim progressCounter As Integer = 0
        Me.PctDoneComputer.StartNextTask()
        For Each typeNameToken In Me.TypeNameTokens.Contents.Values
            typeNameToken.ResolveIdentifier(True)
            nbrProcessed += 1
            progressCounter += 1
            If progressCounter = 5 Then
                progressCounter = 0
                Me.PctDoneComputer.SetCurrentTaskPctDone(nbrProcessed, nbrToProcess)
                vbtocsbase.StatusMessage("Converting: " & typeNameToken.LogicalLine.Text)
            End If
        Next typeNameToken
        Me.PctDoneComputer.EndTask()
    End Sub

    ' Resolve Superclasses
    Private Sub ResolveSuperclasses()
        Me.PctDoneComputer.StartNextTask()
        Dim classLines As LogicalLineCollection = Me.LogicalLinesOfType("ClassLine")
        Dim nbrToProcess As Integer = classLines.ContentsCount
        Dim classLine As ClassLine
        Dim nbrProcessed As Integer = 0
        For Each classLine In classLines.Contents
            vbtocsbase.StatusMessage("Converting: " & classLine.Text)
            classLine.ResolveSuperclass()
            nbrProcessed += 1
            Me.PctDoneComputer.SetCurrentTaskPctDone(nbrProcessed, nbrToProcess)
        Next classLine
        Me.PctDoneComputer.EndTask()
    End Sub

    ' Resolve Superinterface
    Private Sub ResolveSuperinterfaces()
        Me.PctDoneComputer.StartNextTask()
        Dim interfaceLines As LogicalLineCollection = Me.LogicalLinesOfType("InterfaceLine")
        Dim nbrToProcess As Integer = interfaceLines.ContentsCount
        Dim interfaceLine As InterfaceLine
        Dim nbrProcessed As Integer = 0
        For Each interfaceLine In interfaceLines.Contents
            vbtocsbase.StatusMessage("Converting: " & interfaceLine.Text)
            interfaceLine.ResolveSuperInterfaces()
            nbrProcessed += 1
            Me.PctDoneComputer.SetCurrentTaskPctDone(nbrProcessed, nbrToProcess)
        Next interfaceLine
        Me.PctDoneComputer.EndTask()
    End Sub

    ' AddExitSelectLinesToCaseBlocks
    Public Sub AddExitSelectLinesToCaseBlocks()
        Me.PctDoneComputer.StartNextTask()
        Dim caseLine As CaseLine
        Dim vbFile As VBFile
        Dim logicalLine As LogicalLine
        Dim previousLine As LogicalLine
        Dim endSelectLine As EndSelectLine
        For Each vbFile In VbFiles.Values
            For Each logicalLine In vbFile.AllLogicalLines.Contents
                ' previousLine holds the next significant line after logicalLine, so the checks
                ' below look at what follows the current line.
                previousLine = logicalLine.NextSigificantLine
                If Not IsNothing(previousLine) Then
                    If previousLine.IsCaseLine() Then
                        caseLine = CType(previousLine, CaseLine)
                        ' HasValidTermination is set even when nothing is inserted, so a Case that
                        ' follows a valid ending, or a line in another block, is not revisited
                        ' from a later line.
                        If Not caseLine.HasValidTermination Then
                            If Not logicalLine.IsValidCaseBlockTerminationLine And logicalLine.Parent Is caseLine.Parent Then
                                logicalLine.AddSubsequentExitSelectLine()
                            End If
                            caseLine.HasValidTermination = True
                        End If
                    ElseIf previousLine.IsEndSelectLine() Then
                        endSelectLine = CType(previousLine, EndSelectLine)
                        If Not endSelectLine.HasValidTermination Then
                            ' For End Select, the current line's grandparent must be the End
                            ' Select's parent, which is a different nesting test from the Case
                            ' branch above.
                            If Not logicalLine.IsValidCaseBlockTerminationLine And logicalLine.Parent.Parent Is endSelectLine.Parent Then
                                logicalLine.AddSubsequentExitSelectLine()
                            End If
                            endSelectLine.HasValidTermination = True
                        End If
                    End If
                End If
            Next logicalLine
        Next vbFile
        Me.PctDoneComputer.EndTask()
    End Sub

    ' AddLabelsForExitLines
    Public Sub AddLabelsForExitLines()
        Me.PctDoneComputer.StartNextTask()
        Dim logicalLine As LogicalLine
        Dim vbFile As VBFile
        For Each vbFile In VbFiles.Values
            For Each logicalLine In vbFile.AllLogicalLines.Contents
                If logicalLine.IsExitAggregateLine Then
                    CType(logicalLine, ExitAggregrateLine).GenerateLabelIfNecessary()
                End If
            Next
        Next vbFile
        Me.PctDoneComputer.EndTask()
    End Sub

    ' ChangeFunctionNameVariables
    Public Sub ChangeFunctionNameVariables()
        Me.PctDoneComputer.StartNextTask()
        'change Function names defined by the creation of a return variable
        Dim functionLine As FunctionLine
        Dim term As vbtocsbase.Term

        Dim logicalLines As LogicalLineCollection = Me.LogicalLinesOfType("FunctionLine")
        For Each functionLine In logicalLines.Contents
            If functionLine.GenerateReturnVariable Then
                For Each term In functionLine.Name.References.Contents
                    term.Token.Value = "returnValue"
                Next term
            End If
        Next functionLine
        Me.PctDoneComputer.EndTask()
    End Sub
    ''' <summary>
    ''' Collects the tokens each VB file reports for the given System.Type into one new
    ''' TokenCollection, in file enumeration order.
    ''' </summary>
    Public ReadOnly Property AllLogicalTokensOfType(ByVal type As System.Type) As TokenCollection
        Get
            Dim tokens As New TokenCollection
            Dim vbFile As VBFile
            Dim token As vbtocsbase.Token
            For Each vbFile In Me.VbFiles.Values
                For Each token In vbFile.AllLogicalTokensOfType(type).Contents
                    tokens.Add(token)
                Next token
            Next vbFile
            Return tokens
        End Get
    End Property

    ''' <summary>
    ''' Runs the whole pipeline in order. Parse comes first because every later pass reads parsed
    ''' lines. Return-value renames happen before identifier resolution. Identifiers are resolved
    ''' before Handles clauses, which read the resolved Definition of each term. Exit Select lines
    ''' and labels are added last, and then C# is written and compiled. A fresh
    ''' ProjectPctDoneComputer is made for each run, and SaveNewTaskWeights is reached only when no
    ''' stage threw.
    ''' </summary>
    Public Sub DoConversion()
        Try
            Me.PctDoneComputer = New ProjectPctDoneComputer
            Me.Parse()
            ' The trial check needs parsed line counts, so it comes after Parse; when it fires,
            ' the method returns before any output is written.
            If Me.TotalLines > vbtocsbase.TrialLines And vbtocsbase.IsTrialVersion Then
                VBConverterObject.RaiseConversionEvent(ConversionEventType.TrialLimitExceeded, Nothing, Nothing, "Trial Limit Exceeded")
                Exit Sub
            End If
            Me.GenerateReturnVariables()
            Me.ResolveIdentifiers()
            Me.ProcessHandlesClauses()
            Me.ProcessMethodOverrides()
            Me.AddExitSelectLinesToCaseBlocks()
            Me.AddLabelsForExitLines()
            Me.ConvertToCSharp()
            Me.PctDoneComputer.SaveNewTaskWeights()
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' For each Property Get and each Function flagged with GenerateReturnVariable, compares every
    ''' identifier reference token in the body with the routine name, ignoring case, and renames
    ''' matches to returnValue. For example, inside Function Total the line Total = a + b becomes
    ''' returnValue = a + b. For a Get, the name is taken from ContainingPropertyLine.
    ''' </summary>
    Private Sub GenerateReturnVariables()
        Me.PctDoneComputer.StartNextTask()
        Dim logicalLines As LogicalLineCollection = Me.LogicalLinesOfType("PropertyGetLine")
        Dim viewingPropertyGetLine As PropertyGetLine
        Dim viewingIdentifierValue As String
        Dim viewingLogicalLine As LogicalLine
        Dim typedIdentifierReferenceToken As IdentifierReferenceToken
        For Each viewingPropertyGetLine In logicalLines.Contents
            If viewingPropertyGetLine.GenerateReturnVariable Then
                viewingIdentifierValue = CType(viewingPropertyGetLine.ContainingPropertyLine.Name, IdentifierToken).Value.ToUpper
                For Each viewingLogicalLine In viewingPropertyGetLine.LogicalLines.Contents
                    For Each typedIdentifierReferenceToken In viewingLogicalLine.IdentifierReferenceTokens.Contents
                        If CType(typedIdentifierReferenceToken, IdentifierToken).Value.ToUpper = viewingIdentifierValue Then
                            CType(typedIdentifierReferenceToken, IdentifierToken).Value = "returnValue"
                        End If
                    Next
                Next
            End If
        Next

        logicalLines = Me.LogicalLinesOfType("FunctionLine")
        Dim viewingFunctionLine As FunctionLine
        For Each viewingFunctionLine In logicalLines.Contents
            If viewingFunctionLine.GenerateReturnVariable Then
                viewingIdentifierValue = CType(viewingFunctionLine.Name, IdentifierToken).Value.ToUpper
                For Each viewingLogicalLine In viewingFunctionLine.LogicalLines.Contents
                    For Each typedIdentifierReferenceToken In viewingLogicalLine.IdentifierReferenceTokens.Contents
                        If CType(typedIdentifierReferenceToken, IdentifierToken).Value.ToUpper = viewingIdentifierValue Then
                            CType(typedIdentifierReferenceToken, IdentifierToken).Value = "returnValue"
                        End If
                    Next
                Next
            End If
        Next
        Me.PctDoneComputer.EndTask()
    End Sub

    ''' <summary>
    ''' Turns each Sub's Handles clauses into C# event subscription text, stored in the
    ''' EventHandlerLines of an assignment line. The first term of a clause is looked up through its
    ''' Definition, and a clause whose first term has no definition is skipped.
    ''' </summary>
    Private Sub ProcessHandlesClauses()
        Me.PctDoneComputer.StartNextTask()

        Dim logicalLines As LogicalLineCollection = Me.LogicalLinesOfType("SubLine")
        Dim nbrToProcess As Integer = logicalLines.ContentsCount
        Dim nbrProcessed As Integer = 0

        Dim subLine As SubLine
        For Each subLine In logicalLines.Contents
            vbtocsbase.StatusMessage("Converting: " & subLine.Text)

            Dim handlesClauseToken As HandlesClauseToken
            For Each handlesClauseToken In subLine.HandlesClauses.Contents
                Dim definition As IIdentifierDefinition = CType(handlesClauseToken.Terms.Item(0), Term).Definition
                If Not IsNothing(definition) Then
                    ' For Handles MyBase.Event, the subscription goes onto the first assignment
                    ' line inside the containing class's InitializeComponent sub; if there is no
                    ' such sub or assignment, nothing is added. Continue For then moves to the
                    ' next clause.
                    If CType(handlesClauseToken.Terms.Item(0), Term).Term.ToUpper = "MYBASE" Then
                        Dim containingLogicalLine As LogicalLine = CType(handlesClauseToken.Terms.Item(0), Term).Token.LogicalLine
                        Dim containingClassLine As ClassLine = containingLogicalLine.ContainingClassLine
                        Dim handlerAdded As Boolean = False
                        Dim logicalLine As LogicalLine
                        For Each logicalLine In CType(containingClassLine, AggregateLogicalLine).AllLogicalLines.Contents
                            If logicalLine.IsSubLine Then
                                Dim initializeSubLine As SubLine = CType(logicalLine, SubLine)
                                ' InitializeComponent is matched with case-sensitive comparison,
                                ' unlike the MYBASE test above.
                                If CType(initializeSubLine.Name, IdentifierToken).Value = "InitializeComponent" Then
                                    Dim viewingLogicalLine As LogicalLine
                                    For Each viewingLogicalLine In initializeSubLine.LogicalLines.Contents
                                        If viewingLogicalLine.IsAssignmentLine Then
                                            Dim assignmentLine As AssignmentLine = CType(viewingLogicalLine, AssignmentLine)
                                            assignmentLine.EventHandlerLines.Add("this." & handlesClauseToken.EventName() & " += " & vbtocsbase.EventHandlerClassCreation(handlesClauseToken.EventName, "this." & CType(CType(handlesClauseToken.LogicalLine, SubLine).Name, IdentifierToken).ToCSharp) & ";")
                                            handlerAdded = True
                                            Exit For
                                        End If
                                    Next viewingLogicalLine
                                End If
                            End If
                            ' Once the handler is added the class search stops, so each MyBase
                            ' clause registers only once.
                            If handlerAdded Then Exit For
                        Next logicalLine
                        Continue For
                    End If
                    Dim term As Term
                    ' Otherwise every reference to the definition is checked. Where the
                    ' reference's last term is the only token on the left of an assignment, for
                    ' example btnOk = New Button() for Handles btnOk.Click, that assignment gets
                    ' its own += subscription line. A field assigned in several places gets one
                    ' line at each place.
                    For Each term In definition.References.Contents
                        If term.Token.LogicalLine.IsAssignmentLine And term.IsLastTerm Then
                            Dim assignmentLine As AssignmentLine = CType(term.Token.LogicalLine, AssignmentLine)
                            If assignmentLine.LeftSideTokens.ContentsCount = 1 AndAlso assignmentLine.LeftSideTokens.Contents.Item(0) Is term.Token Then
                                Dim methodName As String = "this." & CType(CType(handlesClauseToken.LogicalLine, SubLine).Name, IdentifierToken).ToCSharp
                                assignmentLine.EventHandlerLines.Add("this." & CType(handlesClauseToken, IdentifierToken).Value & " += " & vbtocsbase.EventHandlerClassCreation(handlesClauseToken.EventName, methodName) & ";")
                            End If
                        End If
                    Next term
                End If
            Next handlesClauseToken
            nbrProcessed += 1
            Me.PctDoneComputer.SetCurrentTaskPctDone(nbrProcessed, nbrToProcess)
        Next subLine
        Me.PctDoneComputer.EndTask()
    End Sub

    ''' <summary>
    ''' Output goes to a CS subfolder of the project directory, returned with a trailing backslash
    ''' so relative file names can be appended directly.
    ''' </summary>
    Public Function TargetDirectory() As String
        Return Me.Directory & "\CS\"
    End Function
    Public Function TargetDirectoryExists() As Boolean
        Return System.IO.Directory.Exists(TargetDirectory)
    End Function
    ''' <summary>
    ''' Runs four progress stages: write the C# project file and copy the non-VB files, convert and
    ''' write each VB file, compile once, then repeat fix-and-compile. Any exception skips the
    ''' remaining stages through HandleException, and ConversionDone is then not raised.
    ''' </summary>
    Private Sub ConvertToCSharp()
        Try
            vbtocsbase.StatusMessage("Converting to C#")
            Dim cSharpWriter As StreamWriter
            Me.PctDoneComputer.StartNextTask()
            ' A failure to create the folder is ignored at this point; it shows up only when the
            ' first StreamWriter tries to open a file there.
            Try
                System.IO.Directory.CreateDirectory(Me.TargetDirectory)
            Catch ex As Exception
            End Try
            ' filesWritten starts at 1 to count the project file that is written next.
            Dim totalFiles As Integer = Me.NonVbFiles.Count + Me.VbFiles.Keys.Count + 1
            Dim filesWritten As Integer = 1
            vbtocsbase.StatusMessage("Converting Project File: " & CSharpFileName)
            cSharpWriter = New StreamWriter(TargetDirectory() & CSharpFileName)
            Me.WriteCSharpProjectFile(cSharpWriter)
            cSharpWriter.Close()
            Dim nonVbFileName As String
            For Each nonVbFileName In NonVbFiles
                vbtocsbase.StatusMessage("Copying File: " & nonVbFileName)
                ' copy non VB file to new directory
                vbtocsbase.CopyFile(Me.Directory & "\" & nonVbFileName, Me.TargetDirectory() & nonVbFileName)
                filesWritten = filesWritten + 1
            Next nonVbFileName
            Me.PctDoneComputer.EndTask()

            Me.PctDoneComputer.StartNextTask()
            Dim vbFile As VBFile
            For Each vbFile In Me.VbFiles.Values
                vbtocsbase.StatusMessage("Converting File: " & vbFile.FileNameWithoutDirectory)
                Dim csFileName As String = Me.TargetDirectory & vbFile.CSharpFileName
                ' A C# file may sit in a subfolder that mirrors the VB one, so its directory is
                ' created before the writer opens it.
                vbtocsbase.CreateDirectoryIfNeeded(csFileName)
                cSharpWriter = New StreamWriter(csFileName)
                vbFile.ConvertToCSharp()
                filesWritten += 1
                vbFile.WriteTargetLinesTo(cSharpWriter)
                cSharpWriter.Close()
            Next
            Me.PctDoneComputer.EndTask()

            Me.PctDoneComputer.StartNextTask()
            vbtocsbase.StatusMessage("Making Final Corrections")
            ' Stores each compile's error Signature as a key with a placeholder value, used only
            ' as a set to spot an error state seen before.
            Dim compilerSignatures As New Hashtable
            Dim compiler As New CSharpCompiler(Me)
            Dim nbrCompiles As Integer
            compiler.CompileProject()
            compilerSignatures.Add(compiler.CompilerResults.Signature, 1)
            Me.PctDoneComputer.EndTask()

            'Now try to fix the project
            ' make some quick corrections
            Me.PctDoneComputer.StartNextTask()
            ' nbrCompiles counts compiles including the first. The cap is checked before
            ' compiling, so with a cap of 25 the loop stops after 24 compiles at most, raising
            ' MaxCompilesReached.
            Dim maxFileCompiles As Integer = 25
            nbrCompiles = 1
            Do While compiler.FixProject()
                nbrCompiles += 1
                If nbrCompiles >= maxFileCompiles Then
                    VBConverterObject.RaiseConversionEvent(ConversionEventType.MaxCompilesReached, Me, maxFileCompiles, "Max Compiles of " & CStr(maxFileCompiles) & " Reached")
                    Exit Do
                End If
                vbtocsbase.StatusMessage("Making Final Corrections " & CStr(nbrCompiles))
                compiler.CompileProject()
                ' A signature seen before ends the loop without further fixes; for example,
                ' signatures A, B, A stop after the third compile.
                If Not compilerSignatures.ContainsKey(compiler.CompilerResults.Signature) Then
                    compilerSignatures.Add(compiler.CompilerResults.Signature, 1)
                Else
                    VBConverterObject.RaiseConversionEvent(ConversionEventType.ReoccurringCompilerErrors, Me, Nothing, "This set of compiler errors happened before.")
                    Exit Do
                End If
            Loop
            ' The last compile's errors become the project's list, and each file's list is cleared
            ' before the errors are reassigned by file so results from an earlier run are not
            ' kept.
            Me.CompilerErrors = compiler.CompilerResults.CompilerErrors
            'reset CompilerErrors for all files
            For Each vbFile In Me.VbFiles.Values
                vbFile.CompilerErrors = Nothing
            Next

            'now assign the Compiler Errors to each file
            Dim compilerError As vbtocsbase.CompilerError
            If Not IsNothing(Me.CompilerErrors) Then
                For Each compilerError In Me.CompilerErrors.Contents
                    ' Errors with no source file, or whose file has no error list, stay only in
                    ' the project-level collection.
                    If Not IsNothing(compilerError.VBFile) AndAlso Not IsNothing(compilerError.VBFile.CompilerErrors) Then
                        compilerError.VBFile.CompilerErrors.Add(compilerError)
                    End If
                Next compilerError
            End If
            Me.PctDoneComputer.EndTask()
            VBConverterObject.RaiseConversionEvent(ConversionEventType.ConversionDone, Nothing, Nothing, "Conversion Done")
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the full target paths of all converted C# files in Hashtable enumeration order; with
    ''' no VB files the array is empty because its upper bound is -1.
    ''' </summary>
    Public Function CSharpFileNames() As String()
        Dim files(Me.VbFiles.Count - 1) As String
        Dim fileNbr As Integer = 0
        Dim vbFile As VBFile
        For Each vbFile In Me.VbFiles.Values
            files(fileNbr) = TargetDirectory() & vbFile.CSharpFileName
            fileNbr += 1
        Next
        Return files
    End Function

    ''' <summary>
    ''' Drops the last seven characters of the project path and appends .csproj, then keeps only the
    ''' final path segment, treating either slash as a separator. For example C:\Work\App.vbproj
    ''' becomes C:\Work\App.csproj and then App.csproj.
    ''' </summary>
    Public ReadOnly Property CSharpFileName() As String
        Get
            Dim nakedFileName As String = Left(Me.FileName, Me.FileName.Length - 7) & ".csproj"
            Dim dirElements() As String = nakedFileName.Split("\"c, "/"c)
            Return dirElements(UBound(dirElements))
        End Get
    End Property

    ' WriteCSharpProjectFile
    Private Sub WriteCSharpProjectFile(ByVal sw As StreamWriter)
        Try
            Dim assemblyName As String
            Dim temp As String = ""
            Dim i As Integer
            For i = 0 To Me.Lines.Count - 1
                Dim line As String = CStr(Me.Lines(i))
                If ShouldIncludeProjectFileLineInCSharp(line) Then
                    line = Replace(line, "<VisualBasic", "<CSHARP")
                    line = Replace(line, "</VisualBasic", "</CSHARP")
                    ' The project is written into the CS subfolder, one level below the original,
                    ' so relative hint paths need one more ..\ to reach the same place.
                    line = Replace(line, "HintPath = """, "HintPath = ""..\")
                    line = Replace(line, ".vb""", ".cs""")
                    line = Replace(line, ".VB""", ".cs""")
                    line = Replace(line, ".Vb""", ".cs""")
                    line = Replace(line, ".vB""", ".cs""")
                    ' DefineDebug and DefineTrace are left out of the output, so their true values
                    ' are folded into DefineConstants here from the next two lines. For example
                    ' DefineConstants = "" followed by DefineDebug = "true" and DefineTrace =
                    ' "true" becomes DefineConstants = "DEBUG;TRACE".
                    If ProjectFileLineName(line) = "DefineConstants" Then
                        temp = ProjectFileLineValue(line)
                        If ProjectFileLineName(CStr(Me.Lines(i + 1))) = "DefineDebug" And ProjectFileLineValue(CStr(Me.Lines(i + 1))) = "true" Then
                            If temp = "" Then temp = "DEBUG" Else temp = temp & ";DEBUG"
                        End If
                        If ProjectFileLineName(CStr(Me.Lines(i + 2))) = "DefineTrace" And ProjectFileLineValue(CStr(Me.Lines(i + 2))) = "true" Then
                            If temp = "" Then temp = "TRACE" Else temp = temp & ";TRACE"
                        End If
                        line = "                 DefineConstants = """ & temp & """"
                    End If
                    ' A warning level of 1 is raised to 4; any other level is copied as it is.
                    If ProjectFileLineName(line) = "WarningLevel" And ProjectFileLineValue(line) = "1" Then line = "                 WarningLevel = ""4"""
                    ' The Name line directly after a <Config line holds the configuration name,
                    ' which OutputPath then gets as a subfolder; Name = "Debug" with OutputPath =
                    ' "bin\" gives bin\Debug\.
                    If ProjectFileLineName(line) = "Name" AndAlso ProjectFileLineName(CStr(Me.Lines(i - 1))) = "<Config" Then assemblyName = ProjectFileLineValue(line)
                    If ProjectFileLineName(line) = "OutputPath" Then
                        line = "                   OutputPath = """ & ProjectFileLineValue(line) & assemblyName & "\"""
                    End If
                    ' Each of these checks writes an extra setting line before the matched line,
                    ' which is itself still written at the end of the loop body.
                    If ProjectFileLineName(line) = "BaseAddress" Then
                        sw.WriteLine("                  AllowUnsafeBlocks = ""false""")
                    End If
                    If ProjectFileLineName(line) = "ConfigurationOverrideFile" Then
                        sw.WriteLine("                  CheckForOverFlowUnderFlow = ""false""")
                    End If
                    If ProjectFileLineName(line) = "DebugSymbols" Then
                        sw.WriteLine("                  DocumentationFile = """"")
                    End If
                    If ProjectFileLineName(line) = "IncrementalBuild" Then
                        sw.WriteLine("                  FileAlignment = ""4096""")
                    End If
                    If ProjectFileLineName(line) = "Optimize" Then
                        sw.WriteLine("                  NoStdLib = ""false""")
                        sw.WriteLine("                  NoWarn = """"")
                    End If
                    ' The original reference entries are replaced with entries rebuilt from
                    ' References. After the opening tag the new list is written, and the source
                    ' lines are skipped up to </References>, whose closing line the WriteLine
                    ' below then writes. The skip also stops at the last line of the file.
                    If Trim(line) = "<References>" Then
                        sw.WriteLine(line)
                        Me.WriteProjectReferences(sw)
                        While Trim(line) <> "</References>"
                            i += 1
                            line = CStr(Me.Lines(i))
                            If i = Me.Lines.Count - 1 Then Exit While
                        End While
                    End If
                    sw.WriteLine(line)
                End If
            Next i
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub


    ' WriteProjectReferences
    Private Sub WriteProjectReferences(ByVal sw As StreamWriter)
        Try
            Dim reference As AssemblyReference
            For Each reference In Me.References.Contents
                sw.WriteLine("      <Reference")
                If reference.Name <> "" Then sw.WriteLine("          Name = """ & reference.Name & """")
                If reference.AssemblyName <> "" Then sw.WriteLine("          AssemblyName = """ & reference.AssemblyName & """")
                If reference.HintPath <> "" Then sw.WriteLine("          HintPath = ""..\" & reference.HintPath & """")
                If reference.Guid <> "" Then sw.WriteLine("          Guid = """ & reference.Guid & """")
                If reference.VersionMajor <> "" Then sw.WriteLine("          VersionMajor = """ & reference.VersionMajor & """")
                If reference.VersionMinor <> "" Then sw.WriteLine("          VersionMinor = """ & reference.VersionMinor & """")
                If reference.Lcid <> "" Then sw.WriteLine("          Lcid = """ & reference.Lcid & """")
                If reference.WrapperTool <> "" Then sw.WriteLine("          WrapperTool = """ & reference.WrapperTool & """")
                sw.WriteLine("      />")
            Next reference
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub


    ' ProjectFileLineName
    Private Function ProjectFileLineName(ByVal line As String) As String
        Dim props(-1) As String
        Try
            If Trim(line).Length = 0 Then Return ""
            props = Split(Trim(line), " ")
            Return props(0)
        Catch ex As Exception
            HandleException(ex)
            Return ""
        End Try
    End Function


    ' ProjectFileLineValue
    Private Function ProjectFileLineValue(ByVal line As String) As String
        Dim props(-1) As String
        Try
            If Trim(line).Length = 0 Then Return ""
            props = Split(Trim(line), " ")
            Return Replace(props(UBound(props)), """", "")
        Catch ex As Exception
            HandleException(ex)
            Return ""
        End Try
    End Function


    ' ShouldIncludeProjectFileLineInCSharp
    Private Function ShouldIncludeProjectFileLineInCSharp(ByVal line As String) As Boolean
        Dim props() As String
        Try
            props = Split(Trim(line.ToUpper), " ")
            If UBound(props) < 0 Then Return True
            Select Case props(0)
                Case "ASSEMBLYORIGINATORKEYFILE"
                    Return False
                Case "ASSEMBLYORIGINATORKEYMODE"
                    Return False
                Case "DEFINEDEBUG"
                    Return False
                Case "DEFINETRACE"
                    Return False
                Case "OPTIONCOMPARE"
                    Return False
                Case "OPTIONEXPLICIT"
                    Return False
                Case "OPTIONSTRICT"
                    Return False
                Case "<IMPORTS>"
                    Return False
                Case "<IMPORT"
                    Return False
                Case "</IMPORTS>"
                    Return False
            End Select
            Return True
        Catch ex As Exception
            HandleException(ex)
            Return True
        End Try
    End Function

    ' ToString
    Public Overrides Function ToString() As String
        Return FileName
    End Function

    ' IsWithinDirectory
    Private Function IsWithinDirectory(ByVal baseDirectory As String, ByVal relativePath As String) As Boolean
        Try
            Dim basePath As String = System.IO.Path.GetFullPath(baseDirectory & "\")
            ' The trailing separator keeps a sibling directory from matching by prefix, so base
            ' C:\P does not accept C:\Proj\x.vb.
            If Not basePath.EndsWith(System.IO.Path.DirectorySeparatorChar) Then basePath = basePath & System.IO.Path.DirectorySeparatorChar
            Dim fullPath As String = System.IO.Path.GetFullPath(baseDirectory & "\" & relativePath)
            ' A path that resolves to the directory itself is not treated as a file inside it.
            If fullPath.Length <= basePath.Length Then Return False
            Return String.Compare(fullPath, 0, basePath, 0, basePath.Length, True) = 0
        Catch ex As Exception
            Return False
        End Try
    End Function

End Class
