Imports vbtocsbase

''' <summary>
''' Each test converts a copy of a sample project, or parses one of its files, and checks the
''' written C# lines, the rewritten project file or the reported conversion events.
''' </summary>
Public Class ConversionRuleTests
    ''' <summary>
    ''' Every conversion event raised during Converted, as "Type: message". xUnit makes a new
    ''' instance for each test, so the list starts empty, and events.Last() is the current test's
    ''' last event.
    ''' </summary>
    Private ReadOnly events As New List(Of String)

    ''' <summary>
    ''' Reads and converts a project as the main window does, in the trial as a new user has it.
    ''' </summary>
    Private Function Converted(ByVal project As String) As VBProjectFile
        ' Runs before the project is read, so the whole read and conversion happens in that state.
        DetermineIfTrialVersion()
        ' Formats the event type's name and the message. For example, the end of a run gives
        ' "ConversionDone: Conversion Done", which the tests expect as the last entry.
        Dim handler As VBConverterObject.ConversionEventEventHandler = Sub(t, o1, o2, msg) events.Add(t.ToString & ": " & msg)
        AddHandler VBConverterObject.ConversionEvent, handler
        ' Finally removes the shared handler even when reading or converting throws, so later
        ' tests don't add to this list.
        Try
            Dim p As New VBProjectFile(project)
            p.DoConversion()
            Return p
        Finally
            RemoveHandler VBConverterObject.ConversionEvent, handler
        End Try
    End Function

    Private Shared Function CSharpLines(ByVal project As String, ByVal file As String) As String()
        ' Reads a file from the CS folder beside the project and trims each line, so expected
        ' lines are matched without their indentation. Assert.Contains on the array needs a whole
        ' trimmed line to be equal, not a part of one.
        Return IO.File.ReadAllLines(Path.Combine(Path.GetDirectoryName(project), "CS", file)).Select(Function(l) l.Trim()).ToArray()
    End Function

    ''' <summary>
    ''' A copy of the sample project with a file of tests/data added to it; returns its .vbproj.
    ''' </summary>
    Private Shared Function SampleWith(ByVal file As String) As String
        Dim project As String = CopyOfProject("Sample")
        ' Adds an entry for the new file just before readme.txt. The text before the match already
        ' opens an element, so the replacement closes it for the new file and reopens one for
        ' readme. For Calc.vb, <File RelPath = "readme.txt" ... /> becomes <File RelPath =
        ' "Calc.vb" /> followed by <File RelPath = "readme.txt" ... />.
        IO.File.WriteAllText(project, IO.File.ReadAllText(project).Replace("RelPath = ""readme.txt""", "RelPath = """ & file & """ />" & vbCrLf & "<File RelPath = ""readme.txt"""))
        ' The file is copied next to the .vbproj, where the new relative entry points.
        IO.File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "data", file), Path.Combine(Path.GetDirectoryName(project), file))
        Return project
    End Function

    ''' <summary>
    ''' The C# of a file of tests/data converted in the sample project, its non-blank lines joined
    ''' by "|", so that a run of lines can be looked for.
    ''' </summary>
    Private Function ConvertedFile(ByVal file As String) As String
        Dim project As String = SampleWith(file)
        Converted(project)
        ' The C# file takes the same name with .cs: Blocks.vb gives Blocks.cs. Lines "a", "" and
        ' "b" give "|a|b|". Bars at both ends let an expected "|...|" run match only whole lines,
        ' in order, with blank lines ignored.
        Return "|" & String.Join("|", CSharpLines(project, Path.ChangeExtension(file, ".cs")).Where(Function(l) l <> "")) & "|"
    End Function

    <Fact>
    Public Sub EachConstructOfTheSampleIsWrittenInCSharp()
        Dim project As String = CopyOfProject("Sample")
        Converted(project)

        Dim module1 As String() = CSharpLines(project, "Module1.cs")
        ' Each entry must equal one whole trimmed line of Module1.cs, including its spacing, such
        ' as the space before "()" in Main.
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
        ' readme.txt is not a VB file, so it must reach the CS folder with its text unchanged.
        Assert.Equal(IO.File.ReadAllText(Path.Combine(Path.GetDirectoryName(project), "readme.txt")), IO.File.ReadAllText(Path.Combine(Path.GetDirectoryName(project), "CS", "readme.txt")))
        ' ConversionDone must come last, so no other event may be raised after it.
        Assert.Equal("ConversionDone: Conversion Done", events.Last())
    End Sub

    <Fact>
    Public Sub CompilerErrorsAreFixedFromTheMessagesAsMcsQuotesThem()
        Dim project As String = SampleWith("Calc.vb")
        Converted(project)

        ' The Handles clause is attached where the field is assigned. Its plain EventHandler
        ' doesn't fit the event's own delegate, and the CS0029 fixer casts it to the type it reads
        ' from the compiler's message.
        Assert.Contains("Cannot implicitly convert type `System.EventHandler' to `Sample.Shape.SidesChangedHandler'", String.Join(vbLf, events))
        Assert.Contains("this.m_Shape.SidesChanged += (Sample.Shape.SidesChangedHandler) new EventHandler(this.m_Shape_SidesChanged);", CSharpLines(project, "Watcher.cs"))
        Dim calc As String() = CSharpLines(project, "Calc.cs")
        Assert.Contains("int n = System.Convert.ToInt32(s);", calc)
        Assert.Contains("string s = System.Convert.ToString(n);", calc)
        ' And between two objects becomes &, which C# allows once both are cast to int.
        Assert.Contains("return (int) a & (int)  b;", calc)
        ' No file written to the CS folder may keep the backtick quoting of the compiler's
        ' messages.
        Assert.DoesNotContain(Directory.GetFiles(Path.Combine(Path.GetDirectoryName(project), "CS")), Function(f) IO.File.ReadAllText(f).Contains("`"))
    End Sub

    <Fact>
    Public Sub SelectCasesLoopsIfsAndCatchesKeepTheirBlocks()
        Dim cs As String = ConvertedFile("Blocks.vb")

        ' The copy of the last Case's body ends at End Select.
        Assert.Contains("|case 2:|n = n + 1;|break;|case 3:|n = n + 1;|break;|}|return n * 9;|", cs)
        Assert.Contains("|case 5 + 1:|", cs)
        ' A Case on a variable becomes an if on the Select's own expression, in a default section
        ' that ends with a break, also where its body is empty.
        Assert.Contains("|switch (limit)|{|case 2:|return 3;|}|break;|default:|if (n == limit)|{|return 4;|}|break;|}|return 5;|", cs)
        Assert.Contains("|default:|if (n == limit)|{|break;|}|break;|}|return 2;|", cs)
        ' Exit Do leaves the Do that holds it, not the one after it.
        Assert.Contains("|} while (n > 0);|endOfDoLoop:|return j;|", cs)
        ' Expects a loop with a negative step to test with >= and to add the step as += -2.
        Assert.Contains("|for (i = n; i >= 1; i += -2)|", cs)
        ' Next j, i closes both loops.
        Assert.Contains("|t = t + i * j;|}|}|return t;|", cs)
        Assert.Contains("|foreach (object thing in items)|", cs)
        ' A single-line If with Else runs one of its branches, and nothing before it.
        Assert.Contains("|n = n + 1;|}|if (n > 2)|n = n + 1;|else|n = n - 1;|return n;|", cs)
        Assert.Contains("|catch (Exception)|{|return 0;|", cs)
        Assert.Contains("|catch (DivideByZeroException) when (n == 0)|", cs)
    End Sub

    <Fact>
    Public Sub LiteralsAndOperatorsKeepTheirValues()
        Dim cs As String = ConvertedFile("Literals.vb")

        ' Each line is wrapped in bars, so it must match one whole non-blank line of the output.
        ' The date is expected to be parsed with the invariant culture, so its result does not
        ' depend on the machine's culture settings.
        For Each expected As String In {"long big = System.Convert.ToInt64(""5000000000"");", "int hex = -0xF;", "int oct = 15;", "float small = 2.5F;",
                                        "double tiny = 1.5E-3;", "int lorem = 3;", "DateTime stamp = DateTime.MinValue;",
                                        "DateTime day = DateTime.Parse(""1/2/2003"", System.Globalization.CultureInfo.InvariantCulture);",
                                        "bool missing = x == null;", "string text = ""a"" + ""b"" + ""\r\n"";", "if (x == ""a=b"")"}
            Assert.Contains("|" & expected & "|", cs)
        Next
    End Sub

    <Fact>
    Public Sub DeclarationsKeepTheirTypesInterfacesAndNamespaces()
        Dim cs As String = ConvertedFile("Declarations.vb")

        For Each expected As String In {"#if LEVEL && DEBUG", "public class Square : IShape, INamed", "public delegate void Notify(int code);",
                                        "public static extern object Beep();", "public static extern object Tick(int unused);",
                                        "public void SetLabel(int i, string value)", "Helpers.@error = i;", "return Helpers.Twice(2);",
                                        "public void Fetch ([ MarshalAs(UnmanagedType.I4) ]ref int n)", "public object Guess(int n)"}
            Assert.Contains("|" & expected & "|", cs)
        Next
    End Sub

    <Fact>
    Public Sub EndInterfaceClosesItsInterfaceAndTheNamespaceGoesOn()
        ' Only parses, without converting, so the line links and namespaces set while parsing can
        ' be checked directly.
        Dim p As New VBProjectFile()
        p.RootNamespace = "Sample"
        Dim file As New VBFile(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "data", "Declarations.vb"))
        file.ProjectFile = p
        file.Parse()

        Dim lines As List(Of LogicalLine) = file.AllLogicalLines.Contents.Cast(Of LogicalLine).ToList()
        ' Every EndInterfaceLine must point back to an InterfaceLine. Assert.All also passes when
        ' the file gives no EndInterfaceLine at all.
        Assert.All(lines.OfType(Of EndInterfaceLine), Sub(l) Assert.IsType(Of InterfaceLine)(l.StartingLine))
        ' Single requires exactly one class line. Its namespace is the root namespace followed by
        ' the names of the namespaces around it in the file.
        Assert.Equal("Sample.Outer.Inner", lines.OfType(Of ClassLine).Single().CurrentNamespace)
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
        ' AndAlso binds tighter than OrElse, so the last test is Contains("VisualBasic") AndAlso
        ' StartsWith("<"). The expected reference line Name = "Microsoft.VisualBasic" therefore
        ' passes, because it does not start with "<" after trimming.
        Assert.DoesNotContain(csproj, Function(l) l.StartsWith("OptionStrict") OrElse l.StartsWith("DefineDebug") OrElse l.StartsWith("<Import") OrElse l.Contains("VisualBasic") AndAlso l.StartsWith("<"))
    End Sub

    <Fact>
    Public Sub FilesOutsideTheProjectFolderAreLeftOut()
        Dim project As String = CopyOfProject("Sample")
        Dim text As String = IO.File.ReadAllText(project)
        ' Lists a file one folder above the project, using the same insertion before readme.txt as
        ' SampleWith.
        IO.File.WriteAllText(project, text.Replace("RelPath = ""readme.txt""", "RelPath = ""..\Outside.vb"" />" & vbCrLf & "<File RelPath = ""readme.txt"""))
        ' The outside file is really written, so leaving it out is not caused by the file being
        ' absent.
        IO.File.WriteAllText(Path.Combine(Path.GetDirectoryName(project), "..", "Outside.vb"), "Module Outside" & vbCrLf & "End Module" & vbCrLf)

        Dim p As New VBProjectFile(project)

        ' The keys of VbFiles are file names in upper case. The outside file is not among them,
        ' and the .vbproj's name becomes .csproj.
        Assert.Equal({"MODULE1.VB", "SHAPE.VB", "WATCHER.VB"}, p.VbFiles.Keys.Cast(Of String).OrderBy(Function(k) k))
        Assert.Equal({"readme.txt"}, p.NonVbFiles.Cast(Of String))
        Assert.Equal("Sample.csproj", p.CSharpFileName)
    End Sub

    <Fact>
    Public Sub AComReferenceWithNoTypeLibraryLeavesTheConversionGoing()
        Dim project As String = CopyOfProject("ComSample")
        Dim p As VBProjectFile = Converted(project)

        ' Single requires exactly one reference named Scripting, and its Assembly must be Nothing.
        ' The lines after this show the conversion still writes the module and the project file,
        ' and still ends with ConversionDone.
        Assert.Null(p.References.Contents.Cast(Of AssemblyReference).Single(Function(r) r.Name = "Scripting").Assembly)
        Assert.Contains("Console.WriteLine(""many"");", CSharpLines(project, "Module1.cs"))
        Assert.Contains("Guid = ""{420B2830-E718-11CF-893D-00A0C9054228}""", CSharpLines(project, "ComSample.csproj"))
        Assert.Equal("ConversionDone: Conversion Done", events.Last())
    End Sub

    <Fact>
    Public Sub OnlyVisualBasicModulesCountAsModules()
        Assert.True(ExternalModule.IsModule(GetType(Strings)))
        Assert.True(ExternalModule.IsModule(GetType(ModMain)))
        ' Math is a plain class, not a Visual Basic module.
        Assert.False(ExternalModule.IsModule(GetType(Math)))
        ' An internal type named SR in the core library, looked up by name. NotNull makes sure the
        ' lookup found it, so the False that follows really tests a type.
        Dim internalResources As Type = GetType(Object).Assembly.GetType("SR")
        Assert.NotNull(internalResources)
        Assert.False(ExternalModule.IsModule(internalResources))
    End Sub
End Class
