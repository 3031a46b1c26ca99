''' <summary>
''' Compiles the C# files produced for a VB project and then tries to repair the code where errors
''' are reported. CompileProject turns each project reference into an assembly path and runs the
''' CodeDom C# compiler over Project.CSharpFileNames, with the project directory as the current
''' directory. It stores the wrapped output in CompilerResults. FixProject reads that stored result,
''' so it must run after CompileProject; CompileAndFix calls them in that order. Progress and each
''' compiler error are reported through RaiseConversionEvent.
''' </summary>
Public Class CSharpCompiler

    Inherits VBConverterObject

    Private m_Project As VBProjectFile
    ''' <summary>
    ''' Filled by CompileProject and read by FixProject; it is Nothing until a compile has run, so
    ''' FixProject must not be called before then.
    ''' </summary>
    Private m_CompilerResults As CompilerResults

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal project As VBProjectFile)
        Me.New()
        Me.Project = project
    End Sub

    Public Property Project() As VBProjectFile
        Get
            Return m_Project
        End Get
        Set(ByVal Value As VBProjectFile)
            m_Project = Value
        End Set
    End Property

    Public Property CompilerResults() As CompilerResults
        Get
            Return m_CompilerResults
        End Get
        Set(ByVal Value As CompilerResults)
            m_CompilerResults = Value
        End Set
    End Property

    Public Sub CompileAndFix()
        CompileProject()
        FixProject()
    End Sub

    Public Sub CompileProject()
        RaiseConversionEvent(ModConversionEventTypes.ConversionEventType.CompileStarted, Me, Nothing, "Compile Started")
        Dim provider As New Microsoft.CSharp.CSharpCodeProvider
        Dim compiler As System.CodeDom.Compiler.ICodeCompiler = provider.CreateCompiler()
        Dim compilerParams As New System.CodeDom.Compiler.CompilerParameters()
        compilerParams.GenerateInMemory = False
        compilerParams.GenerateExecutable = False
        Dim directory As String
        directory = System.IO.Directory.GetCurrentDirectory()
        ' Relative hint paths and bare assembly names below are resolved from the project
        ' directory; the directory saved just above is put back after compiling.
        System.IO.Directory.SetCurrentDirectory(Project.Directory)
        Dim hintPath As String
        Dim i As Integer
        For Each ar As AssemblyReference In Project.References.Contents
            Try
                ' A reference whose loaded assembly yields a location uses that path and skips the
                ' hint-path search; any exception here falls through to the search.
                compilerParams.ReferencedAssemblies.Add(ar.Assembly.Assembly.Location)
                Continue For
            Catch ex As System.Exception
            End Try
            If IsNothing(ar.HintPath) Then
                ' Without a hint path, only the assembly name with .dll appended is passed.
                compilerParams.ReferencedAssemblies.Add(ar.AssemblyName + ".dll")
            Else
                hintPath = ar.HintPath
                ' Checks the hint path and then the same path under one to nine extra ..\
                ' prefixes, ten checks in all; e.g. lib\a.dll is tried as lib\a.dll, then
                ' ..\lib\a.dll, and so on.
                For i = 1 To 10
                    If IO.File.Exists(hintPath) Then
                        compilerParams.ReferencedAssemblies.Add(hintPath)
                        GoTo NextReference
                    End If
                    hintPath = "..\" + hintPath
                Next
                ' try replacing WINDOWS by WINNT 
                hintPath = ar.HintPath
                ' The same ten-step climb is repeated with \WINDOWS\ swapped for \WINNT\, and
                ' below with the reverse swap.
                hintPath = Replace(hintPath, "\WINDOWS\", "\WINNT\")
                For i = 1 To 10
                    If IO.File.Exists(hintPath) Then
                        compilerParams.ReferencedAssemblies.Add(hintPath)
                        GoTo NextReference
                    End If
                    hintPath = "..\" + hintPath
                Next
                ' try replacing WINNT by WINDOWS
                hintPath = ar.HintPath
                hintPath = Replace(hintPath, "\WINNT\", "\WINDOWS\")
                For i = 1 To 10
                    If IO.File.Exists(hintPath) Then
                        compilerParams.ReferencedAssemblies.Add(hintPath)
                        GoTo NextReference
                    End If
                    hintPath = "..\" + hintPath
                Next
                ' When no candidate exists, the original hint path is still added and a
                ' CannotFindAssembly event is raised, so compilation goes ahead.
                compilerParams.ReferencedAssemblies.Add(ar.HintPath)
                RaiseConversionEvent(ModConversionEventTypes.ConversionEventType.CannotFindAssembly, ar, Nothing, "Cannot find referenced assembly " + ar.HintPath)
            End If
NextReference:
        Next
        ' The batch result is wrapped together with the project, and its warning and error counts
        ' feed the CompileEnded event.
        CompilerResults = New CompilerResults(compiler.CompileAssemblyFromFileBatch(compilerParams, Project.CSharpFileNames), Project)
        System.IO.Directory.SetCurrentDirectory(directory)
        RaiseConversionEvent(ModConversionEventTypes.ConversionEventType.CompileEnded, CompilerResults, Nothing, "Warnings: " + CStr(CompilerResults.NumberWarnings) + ", Errors: " + CStr(CompilerResults.NumberErrors))
    End Sub

    ''' <summary>
    ''' Errors are tried in sorted order, but an error whose line number equals that of the most
    ''' recently fixed error is not attempted. Every error is still raised as an event. If any fix
    ''' succeeded, each VB file's target lines are rewritten to TargetDirectory plus its C# file
    ''' name, and True is returned.
    ''' </summary>
    Public Function FixProject() As Boolean
        Dim anyFixed As Boolean = False
        Dim lastLine As Integer = -1
        CompilerResults.CompilerErrors.SortErrors()
        For Each ce As CompilerError In CompilerResults.CompilerErrors.Contents
            If ce.CodeDomError.Line <> lastLine Then
                If ce.Fix() Then
                    anyFixed = True
                    lastLine = ce.CodeDomError.Line
                End If
            End If
            RaiseConversionEvent(ModConversionEventTypes.ConversionEventType.CompilerError, ce, Nothing, ce.CodeDomError.ErrorText)
        Next
        If anyFixed Then
            Dim sw As System.IO.StreamWriter
            For Each f As VBFile In Project.VbFiles.Values
                sw = New IO.StreamWriter(Project.TargetDirectory + f.CSharpFileName)
                f.WriteTargetLinesTo(sw)
                sw.Close()
            Next
        End If
        Return anyFixed
    End Function

End Class
