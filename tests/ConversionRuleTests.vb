Imports vbtocsbase

Public Class ConversionRuleTests
    Private ReadOnly events As New List(Of String)

    ''' <summary>
    ''' Reads and converts a project as the main window does, in the trial as a new user has it.
    ''' </summary>
    Private Function Converted(ByVal project As String) As VBProjectFile
        DetermineIfTrialVersion()
        Dim handler As VBConverterObject.ConversionEventEventHandler = Sub(t, o1, o2, msg) events.Add(t.ToString & ": " & msg)
        AddHandler VBConverterObject.ConversionEvent, handler
        Try
            Dim p As New VBProjectFile(project)
            p.DoConversion()
            Return p
        Finally
            RemoveHandler VBConverterObject.ConversionEvent, handler
        End Try
    End Function

    Private Shared Function CSharpLines(ByVal project As String, ByVal file As String) As String()
        Return IO.File.ReadAllLines(Path.Combine(Path.GetDirectoryName(project), "CS", file)).Select(Function(l) l.Trim()).ToArray()
    End Function

    <Fact>
    Public Sub EachConstructOfTheSampleIsWrittenInCSharp()
        Dim project As String = CopyOfProject("Sample")
        Converted(project)

        Dim module1 As String() = CSharpLines(project, "Module1.cs")
        For Each expected As String In {"namespace Sample", "sealed class Module1", "static public void Main ()", "string[] names = { ""circle"", ""square"", ""triangle"" };",
                                        "for (i = 0; i <= names.Length - 1; i++)", "total = total + names[i].Length;", "foreach (string tempLoopVar_name in names)",
                                        "Array.Sort(names);", "ArrayList list = new ArrayList();", "Shape s = new Shape(""square"", 4);", "static public string Describe(string name)",
                                        "switch (name)", "case ""circle"":", "return ""round"";", "case ""triangle"":", "default:", "return ""unknown"";"}
            Assert.Contains(expected, module1)
        Next
        Dim shape As String() = CSharpLines(project, "Shape.cs")
        For Each expected As String In {"public class Shape", "private int m_Sides;", "public delegate void SidesChangedHandler(object sender, EventArgs e);",
                                        "public event SidesChangedHandler SidesChanged;", "public Shape(string name, int sides){", "public int Sides", "return m_Sides;",
                                        "if (value < 3)", "m_Sides = value;", "SidesChanged(this, EventArgs.Empty);", "public double Area()", "try", "catch (Exception)", "return 0;"}
            Assert.Contains(expected, shape)
        Next
        Dim watcher As String() = CSharpLines(project, "Watcher.cs")
        Assert.Contains("private Shape m_Shape;", watcher)
        Assert.Contains("private void m_Shape_SidesChanged (object sender, EventArgs e)", watcher)
        Assert.Equal(IO.File.ReadAllText(Path.Combine(Path.GetDirectoryName(project), "readme.txt")), IO.File.ReadAllText(Path.Combine(Path.GetDirectoryName(project), "CS", "readme.txt")))
        Assert.Equal("ConversionDone: Conversion Done", events.Last())
    End Sub

    <Fact>
    Public Sub CompilerErrorsAreFixedFromTheMessagesAsMcsQuotesThem()
        Dim project As String = CopyOfProject("Sample")
        IO.File.WriteAllText(project, IO.File.ReadAllText(project).Replace("RelPath = ""readme.txt""", "RelPath = ""Calc.vb"" />" & vbCrLf & "<File RelPath = ""readme.txt"""))
        IO.File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "data", "Calc.vb"), Path.Combine(Path.GetDirectoryName(project), "Calc.vb"))
        Converted(project)

        ' The Handles clause is attached where the field is assigned. Its plain EventHandler
        ' doesn't fit the event's own delegate, and the CS0029 fixer casts it to the type it reads
        ' from the compiler's message.
        Assert.Contains("Cannot implicitly convert type `System.EventHandler' to `Sample.Shape.SidesChangedHandler'", String.Join(vbLf, events))
        Assert.Contains("this.m_Shape.SidesChanged += (Sample.Shape.SidesChangedHandler) new EventHandler(this.m_Shape_SidesChanged);", CSharpLines(project, "Watcher.cs"))
        Dim calc As String() = CSharpLines(project, "Calc.cs")
        Assert.Contains("int n = System.Convert.ToInt32(s);", calc)
        Assert.Contains("string s = System.Convert.ToString(n);", calc)
        Assert.DoesNotContain(Directory.GetFiles(Path.Combine(Path.GetDirectoryName(project), "CS")), Function(f) IO.File.ReadAllText(f).Contains("`"))
    End Sub

    <Fact>
    Public Sub TheProjectFileIsRewrittenForCSharp()
        Dim project As String = CopyOfProject("Sample")
        Converted(project)

        Dim csproj As String() = CSharpLines(project, "Sample.csproj")
        For Each expected As String In {"<CSHARP", "</CSHARP>", "DefineConstants = ""DEBUG;TRACE""", "WarningLevel = ""4""", "OutputPath = ""bin\Debug\""",
                                        "AllowUnsafeBlocks = ""false""", "NoStdLib = ""false""", "RelPath = ""Module1.cs""", "RelPath = ""readme.txt""",
                                        "Name = ""Microsoft.VisualBasic""", "Name = ""mscorlib"""}
            Assert.Contains(expected, csproj)
        Next
        Assert.DoesNotContain(csproj, Function(l) l.StartsWith("OptionStrict") OrElse l.StartsWith("DefineDebug") OrElse l.StartsWith("<Import") OrElse l.Contains("VisualBasic") AndAlso l.StartsWith("<"))
    End Sub

    <Fact>
    Public Sub FilesOutsideTheProjectFolderAreLeftOut()
        Dim project As String = CopyOfProject("Sample")
        Dim text As String = IO.File.ReadAllText(project)
        IO.File.WriteAllText(project, text.Replace("RelPath = ""readme.txt""", "RelPath = ""..\Outside.vb"" />" & vbCrLf & "<File RelPath = ""readme.txt"""))
        IO.File.WriteAllText(Path.Combine(Path.GetDirectoryName(project), "..", "Outside.vb"), "Module Outside" & vbCrLf & "End Module" & vbCrLf)

        Dim p As New VBProjectFile(project)

        Assert.Equal({"MODULE1.VB", "SHAPE.VB", "WATCHER.VB"}, p.VbFiles.Keys.Cast(Of String).OrderBy(Function(k) k))
        Assert.Equal({"readme.txt"}, p.NonVbFiles.Cast(Of String))
        Assert.Equal("Sample.csproj", p.CSharpFileName)
    End Sub

    <Fact>
    Public Sub AComReferenceWithNoTypeLibraryLeavesTheConversionGoing()
        Dim project As String = CopyOfProject("ComSample")
        Dim p As VBProjectFile = Converted(project)

        Assert.Null(p.References.Contents.Cast(Of AssemblyReference).Single(Function(r) r.Name = "Scripting").Assembly)
        Assert.Contains("Console.WriteLine(""many"");", CSharpLines(project, "Module1.cs"))
        Assert.Contains("Guid = ""{420B2830-E718-11CF-893D-00A0C9054228}""", CSharpLines(project, "ComSample.csproj"))
        Assert.Equal("ConversionDone: Conversion Done", events.Last())
    End Sub

    <Fact>
    Public Sub OnlyVisualBasicModulesCountAsModules()
        Assert.True(ExternalModule.IsModule(GetType(Strings)))
        Assert.True(ExternalModule.IsModule(GetType(ModMain)))
        Assert.False(ExternalModule.IsModule(GetType(Math)))
        Dim internalResources As Type = GetType(Object).Assembly.GetType("SR")
        Assert.NotNull(internalResources)
        Assert.False(ExternalModule.IsModule(internalResources))
    End Sub
End Class
