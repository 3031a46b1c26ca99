' Represents one Visual Basic source file through conversion. Parse turns the raw lines read by
' the base class into PhysicalLine objects, ConvertToCSharp builds a TargetLineCollection of C#
' text, and WriteTargetLinesTo formats those lines and writes them to a stream. ConvertToCSharp
' reads the logical lines, the import definitions, the three Needs flags and the project's root
' namespace, so ProjectFile must be set before it runs. The query properties walk physical and
' logical lines and match types by their runtime type name. Errors in Parse and ConvertToCSharp go
' to HandleException rather than being thrown.
Imports System.IO


Public Class VBFile
    Inherits VBFileObject

    Public Sub New()
		MyBase.New()
	End Sub

	Public Sub New(ByVal fileName As String)

		MyBase.New(fileName)

	End Sub

	Private m_PhysicalLines As PhysicalLineCollection
	Private m_LogicalLines As LogicalLineCollection
	Private m_ProjectFile As VBProjectFile
	Private m_Identifiers As IdentifierIndexedCollection
	Private m_ImportDefinitions As ImportDefinitionCollection
	''' <summary>
	''' Holds the line being parsed and is replaced on each pass of Parse's loop.
	''' </summary>
	Dim CurrentPhysicalLine As PhysicalLine
	Dim m_AllImportDefinitions As ArrayList
	Private m_TargetLines As TargetLineCollection
	''' <summary>
	''' Read by ConvertToCSharp, which adds the matching using directive only when a flag is True
	''' and that namespace has not already been written.
	''' </summary>
	Dim m_NeedsInteropServices As Boolean = False
	Dim m_NeedsCompilerServices As Boolean = False
    Dim m_NeedsThreading As Boolean = False
    Private m_CompilerErrors As CompilerErrorCollection

	''' <summary>
	''' Created empty on first read, like the other collection properties below.
	''' </summary>
	Public Property CompilerErrors() As CompilerErrorCollection
		Get
            If IsNothing(m_CompilerErrors) Then
                m_CompilerErrors = New CompilerErrorCollection()
            End If

            Return m_CompilerErrors
		End Get
		Set(ByVal Value As CompilerErrorCollection)
			m_CompilerErrors = Value
		End Set
	End Property
	Public Property NeedsInteropServices() As Boolean
		Get
			Return m_NeedsInteropServices
		End Get
		Set(ByVal Value As Boolean)
			m_NeedsInteropServices = Value
		End Set
	End Property

	Public Property NeedsThreading() As Boolean
		Get
			Return m_NeedsThreading
		End Get
		Set(ByVal Value As Boolean)
			m_NeedsThreading = Value
		End Set
	End Property


	Public Property NeedsCompilerServices() As Boolean
		Get
			Return m_NeedsCompilerServices
		End Get
		Set(ByVal Value As Boolean)
			m_NeedsCompilerServices = Value
		End Set
	End Property

	Public Property TargetLines() As TargetLineCollection
		Get
			If IsNothing(m_TargetLines) Then
				m_TargetLines = New TargetLineCollection
			End If
			Return m_TargetLines
        End Get
        Set(ByVal Value As TargetLineCollection)
            m_TargetLines = Value
        End Set
    End Property

	''' <summary>
	''' Built once on first read from the file's own imports, followed by the project's import keys,
	''' and then cached. Later changes to ImportDefinitions or to the project imports are not
	''' reflected unless this property is set to Nothing. Needs ProjectFile set.
	''' </summary>
	Public Property AllImportDefinitions() As ArrayList
		Get
            Dim imd As ImportDefinition
            Dim projectImport As String
			If IsNothing(m_AllImportDefinitions) Then
				m_AllImportDefinitions = New ArrayList
				For Each imd In ImportDefinitions.Contents
					' Each TypeName must be an IdentifierToken, and its Value is stored rather
					' than its C# form.
					m_AllImportDefinitions.Add(CType(imd.TypeName, IdentifierToken).Value)
				Next
                For Each projectImport In ProjectFile.ImportDefinitions.Keys
                    m_AllImportDefinitions.Add(projectImport)
                Next

            End If
            Return m_AllImportDefinitions
        End Get
        Set(ByVal Value As ArrayList)
            m_AllImportDefinitions = Value
        End Set
    End Property

	Public Property ProjectFile() As VBProjectFile
		Get
			Return m_ProjectFile
		End Get
		Set(ByVal Value As VBProjectFile)
			m_ProjectFile = Value
		End Set
	End Property

	Public Property PhysicalLines() As PhysicalLineCollection
		Get
			If IsNothing(m_PhysicalLines) Then
				m_PhysicalLines = New PhysicalLineCollection
			End If
			Return m_PhysicalLines
        End Get
        Set(ByVal Value As PhysicalLineCollection)
            m_PhysicalLines = Value
        End Set
    End Property
	Public Property LogicalLines() As LogicalLineCollection
		Get
			If IsNothing(m_LogicalLines) Then
				m_LogicalLines = New LogicalLineCollection
			End If
			Return m_LogicalLines
        End Get
        Set(ByVal Value As LogicalLineCollection)
            m_LogicalLines = Value
        End Set
    End Property
	Public Property Identifiers() As IdentifierIndexedCollection
		Get
			If IsNothing(m_Identifiers) Then
				m_Identifiers = New IdentifierIndexedCollection
			End If
			Return m_Identifiers
		End Get
		Set(ByVal Value As IdentifierIndexedCollection)
			m_Identifiers = Value
		End Set
	End Property

	Public Property ImportDefinitions() As ImportDefinitionCollection
		Get
            If IsNothing(m_ImportDefinitions) Then
                m_ImportDefinitions = New ImportDefinitionCollection
            End If

            Return m_ImportDefinitions
        End Get
        Set(ByVal Value As ImportDefinitionCollection)
            m_ImportDefinitions = Value
        End Set
    End Property


	''' <summary>
	''' Shared, so one value serves every VBFile. ConvertToCSharp sets it to 1 when it opens a
	''' namespace block, and nothing in this class resets it.
	''' </summary>
	Public Shared indentLevel As Integer = 0

	''' <summary>
	''' Creates one PhysicalLine per entry of Lines, numbered from 1, parses it and appends it;
	''' logical lines are not built here. If Lines is Nothing, for example when the file could not
	''' be read, nothing is added. An exception partway through leaves the lines parsed so far in
	''' PhysicalLines.
	''' </summary>
	Public Sub Parse()

        Try
            Dim physicalLineCount As Integer = 0
            Dim strTemp As String

            If IsNothing(Me.Lines) Then
                Return
            End If

            For Each strTemp In Me.Lines
                physicalLineCount += 1
                Me.CurrentPhysicalLine = New PhysicalLine(strTemp, physicalLineCount, Me)
                Me.CurrentPhysicalLine.Parse()
                Me.PhysicalLines.Add(Me.CurrentPhysicalLine)
            Next

        Catch ex As Exception
            HandleException(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Walks from First along the NextTargetLine links, which SetPrevNext sets at the end of
    ''' ConvertToCSharp, and stops at the first line with no successor.
    ''' </summary>
    Public Sub WriteTargetLinesTo(ByVal sw As StreamWriter)
        TargetLines.FormatLines()
        Dim tL As TargetLine = TargetLines.First

        Do While Not IsNothing(tL)
            sw.WriteLine(tL.Text)
            tL = tL.NextTargetLine
        Loop

    End Sub

    ''' <summary>
    ''' This is the default property, so Me("ConditionalConstantLine") calls it. It matches the
    ''' short runtime type name exactly, without namespace, so subclasses of the named type are not
    ''' included. Results keep physical-line order.
    ''' </summary>
    Default Public ReadOnly Property LogicalLinesOfType(ByVal lineTypeName As String) As LogicalLineCollection
        Get

            Dim currentLine As LogicalLine
            Dim results As New LogicalLineCollection

            Dim pL As PhysicalLine

            For Each pL In Me.PhysicalLines.Contents

                For Each currentLine In pL.LogicalLines.Contents

                    If currentLine.GetType.Name = lineTypeName Then
                        results.Add(currentLine)
                    End If

                Next

            Next

            Return results

        End Get
    End Property

    ''' <summary>
    ''' Exit For leaves only the token loop, so each logical line is added at most once even when
    ''' several of its tokens match.
    ''' </summary>
    Public ReadOnly Property LogicalLinesContainingTokenType(ByVal tokenTypeName As String) As LogicalLineCollection
        Get

            Dim currentLine As LogicalLine
            Dim results As New LogicalLineCollection

            Dim pL As PhysicalLine
            Dim currentToken As Token

            For Each pL In Me.PhysicalLines.Contents

                For Each currentLine In pL.LogicalLines.Contents

                    For Each currentToken In currentLine.Tokens.Contents

                        If currentToken.GetType.Name = tokenTypeName Then
                            results.Add(currentLine)
                            Exit For
                        End If

                    Next

                Next

            Next

            Return results

        End Get
    End Property

    ''' <summary>
    ''' Same matching as above, applied to each physical line's own tokens, with each physical line
    ''' added at most once.
    ''' </summary>
    Public ReadOnly Property PhysicalLinesContainingTokenType(ByVal tokenTypeName As String) As PhysicalLineCollection
        Get

            Dim pL As PhysicalLine
            Dim results As New PhysicalLineCollection

            Dim currentToken As Token

            For Each pL In Me.PhysicalLines.Contents

                For Each currentToken In pL.Tokens.Contents

                    If currentToken.GetType.Name = tokenTypeName Then
                        results.Add(pL)
                        Exit For
                    End If

                Next

            Next

            Return results

        End Get
    End Property

    ''' <summary>
    ''' Unlike the query properties above, this reads the file's own LogicalLines collection, which
    ''' Parse does not fill. It flattens each line's AllLogicalLines into one collection.
    ''' </summary>
    Public ReadOnly Property AllLogicalLines() As LogicalLineCollection
        Get
            Dim it As LogicalLine
            Dim results As New LogicalLineCollection
            For Each it In LogicalLines.Contents
                results.Add(it.AllLogicalLines)
            Next
            Return results
        End Get
    End Property


    Public ReadOnly Property AllLogicalTokensOfType(ByVal type As System.Type) As TokenCollection
        Get
            Dim logicalLine As LogicalLine
            ' The loop variable is IdentifierToken, so every token returned by AllTokensOfType(type) must be
            ' one.
            Dim token As IdentifierToken
            Dim results As New TokenCollection

            For Each logicalLine In Me.LogicalLines.Contents
                Dim tokens As TokenCollection = logicalLine.AllTokensOfType(type)
                For Each token In tokens.Contents
                    results.Add(token)
                Next
            Next

            Return results
        End Get
    End Property

    ''' <summary>
    ''' Keeps only the path parts that come after as many leading parts as the project directory
    ''' has, then swaps the extension. For example, directory C:\proj and file C:\proj\Forms\Main.vb
    ''' give "Forms\Main.vb\", which becomes Forms\Main.cs.
    ''' </summary>
    Public ReadOnly Property CSharpFileName() As String

		Get
            Dim vbProjectParts As String()
            vbProjectParts = Split(ProjectFile.Directory, "\")

            Dim vbFileParts As String()
            vbFileParts = Split(Me.FileName, "\")

            Dim returnValue As String
            returnValue = ""

            Dim i As Integer

            For i = UBound(vbProjectParts) + 1 To UBound(vbFileParts)
                returnValue = returnValue & vbFileParts(i) & "\"
            Next

            ' Removes four characters: the trailing backslash plus a two-letter extension with its
            ' dot.
            CSharpFileName = Left(returnValue, returnValue.Length - 4) & ".cs"

        End Get

	End Property

    Public Sub ConvertToCSharp()

		Try

            ' Keys are namespaces already emitted as using directives. Each later using checks
            ' this table first, so the same namespace is not written twice.
            Dim writtenImports As New Hashtable
            Dim aLogicalLine As LogicalLine
            Dim aLogicalLineBody As String
            Dim importedNamespace As String
            Dim anImportDefinition As ImportDefinition

			' Starts from a fresh collection, so calling this again replaces the earlier output
			' rather than appending to it.
			Me.TargetLines = New TargetLineCollection

			'add the conditional compilation statements
			For Each aLogicalLine In Me("ConditionalConstantLine").Contents
				Me.TargetLines.Add(aLogicalLine.ToCSharp, aLogicalLine)
			Next

			'add the .vbp import statements
			For Each importedNamespace In ProjectFile.ImportDefinitions.Keys
				' Project-level imports come first and are always written, and their keys seed
				' writtenImports.
				Me.TargetLines.Add("using " & importedNamespace & ";", Nothing)
				writtenImports.Add(importedNamespace, importedNamespace)
			Next

			'add the vb import statements
			For Each anImportDefinition In Me.ImportDefinitions.Contents
				' Skips a file import whose identifier Value was already written, such as one also
				' listed at project level.
				If Not writtenImports.ContainsKey(CType(anImportDefinition.TypeName, IdentifierToken).Value) Then
					Me.TargetLines.Add("using " & CType(anImportDefinition.TypeName, IdentifierToken).ToCSharp & ";", Nothing)
					writtenImports.Add(CType(anImportDefinition.TypeName, IdentifierToken).ToCSharp, CType(anImportDefinition.TypeName, IdentifierToken).ToCSharp)
				End If
			Next

			'add specialized imports if needed
			If Me.NeedsInteropServices And Not writtenImports.ContainsKey("System.Runtime.InteropServices") Then
				Me.TargetLines.Add("using System.Runtime.InteropServices;", Nothing)
				writtenImports.Add("System.Runtime.InteropServices", "System.Runtime.InteropServices")
			End If

			If Me.NeedsCompilerServices And Not writtenImports.ContainsKey("Microsoft.VisualBasic.CompilerServices") Then
				Me.TargetLines.Add("using Microsoft.VisualBasic.CompilerServices;", Nothing)
				writtenImports.Add("Microsoft.VisualBasic.CompilerServices", "Microsoft.VisualBasic.CompilerServices")
			End If

            If Me.NeedsThreading And Not writtenImports.ContainsKey("System.Threading") Then
                Me.TargetLines.Add("using System.Threading;", Nothing)
                writtenImports.Add("System.Threading", "System.Threading")
            End If

            ' When no namespace block will wrap the file and the project has a root namespace, the
            ' file gets a using directive for that namespace instead. This directive is not added
            ' to writtenImports, so on its own it does not trigger the blank line below.
            If Me.NeedsNamespaceStatement = False And Not writtenImports.ContainsKey(Me.ProjectFile.RootNamespace) And Not Me.ProjectFile.RootNamespace = "" Then
				Me.TargetLines.Add("using " & Me.ProjectFile.RootNamespace & ";", Nothing)
			End If

			' A blank line separates the using block from what follows, but only when at least one
			' entry went into writtenImports.
			If writtenImports.Count > 0 Then
				Me.TargetLines.Add("", Nothing)
			End If

            'write namespace beginning
            If Me.NeedsNamespaceStatement = True AndAlso (Me.ProjectFile.RootNamespace <> "" And Me.FileName.ToUpper <> "..\ASSEMBLYINFO.VB") Then
                ' This opening brace is matched by the closing brace written after the loop, under
                ' the same NeedsNamespaceStatement and root namespace test.
                Me.TargetLines.Add("namespace " & Me.ProjectFile.RootNamespace, Nothing)
                Me.TargetLines.Add("{", Nothing)
                indentLevel = 1
            End If

            'add the logical lines
            For Each aLogicalLine In Me.AllLogicalLines.Contents
				' Lines whose ShouldConvertToCSharp is False produce no output at all.
				If aLogicalLine.ShouldConvertToCSharp Then

					'Don't allow then lines in if then statements in VB that are on the first line
					If IsNothing(aLogicalLine.PreviousLogicalLine) = False Then
						' Three cases skip the output for this line: the line right after a simple
						' If-Then line, an Else line two lines after one, and the line right after
						' an Else that itself follows a simple If-Then line. Each earlier link is
						' checked for Nothing first, so lines near the start of the file do not
						' fail here.
						If (aLogicalLine.PreviousLogicalLine.IsSimpleIfThenLine) Then
							GoTo EndOfApplicationGeneration
                        ElseIf Not IsNothing(aLogicalLine.PreviousLogicalLine.PreviousLogicalLine) Then
                            ' The Else line, then the else-branch, of a single-line If.
                            If aLogicalLine.IsElseLine And aLogicalLine.PreviousLogicalLine.PreviousLogicalLine.IsSimpleIfThenLine Then
                                GoTo EndOfApplicationGeneration
                            ElseIf Not IsNothing(aLogicalLine.PreviousLogicalLine.PreviousLogicalLine.PreviousLogicalLine) Then
                                If aLogicalLine.PreviousLogicalLine.IsElseLine Then
                                    If aLogicalLine.PreviousLogicalLine.PreviousLogicalLine.PreviousLogicalLine.IsSimpleIfThenLine Then
                                        GoTo EndOfApplicationGeneration
                                    End If
                                End If
                            End If
                        End If
                    End If

                    ' ToCSharpComplete gives the full C# text for the line, and the line object is
                    ' stored beside that text.
                    aLogicalLineBody = aLogicalLine.ToCSharpComplete
					Me.TargetLines.Add(aLogicalLineBody, aLogicalLine)


                    ' After the startup class's own line, adds a [STAThread] Main that calls
                    ' Application.Run on a new instance of that class. The line must be a
                    ' NamedAggregrateLogicalLine whose Name is an IdentifierToken; a Name of Form1
                    ' produces "Application.Run(new Form1());".
                    If aLogicalLine.IsStartupObject Then
                        Me.TargetLines.Add("[STAThread]", aLogicalLine)
                        Me.TargetLines.Add("static void Main()", aLogicalLine)
                        Me.TargetLines.Add("{", aLogicalLine)
                        Me.TargetLines.Add("Application.Run(new " & CType(CType(aLogicalLine, NamedAggregrateLogicalLine).Name, IdentifierToken).Value & "());", aLogicalLine)
                        Me.TargetLines.Add("}", aLogicalLine)
                    End If

                End If
' Target of the skips above; reaching it simply moves on to the next logical line.
EndOfApplicationGeneration:
            Next

            ' write namespace end
            If Me.NeedsNamespaceStatement = True And Me.ProjectFile.RootNamespace <> "" Then
                Me.TargetLines.Add("}", Nothing)
            End If

            ' Links each target line to its neighbours, which WriteTargetLinesTo needs in order to
            ' walk the list.
            Me.TargetLines.SetPrevNext()

        Catch ex As Exception

            HandleException(ex)

        End Try

    End Sub

    ''' <summary>
    ''' True only when the upper-cased file name does not contain ASSEMBLYINFO.VB and the project
    ''' has a non-empty root namespace.
    ''' </summary>
    Private Function NeedsNamespaceStatement() As Boolean

		If InStr(Me.FileName.ToUpper, "ASSEMBLYINFO.VB") = 0 And Me.ProjectFile.RootNamespace <> "" Then
			Return True
		Else
            Return False
        End If

    End Function


End Class
