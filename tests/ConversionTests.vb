Imports vbtocsbase
Imports Xceed.SmartUI.Controls.StatusBar

''' <summary>
''' Each test below starts from a fresh copy of the sample project and runs the conversion from the
''' main window, so the CS output folder never exists before the first click.
''' </summary>
Public Class ConversionTests

    ''' <summary>
    ''' Searches every nested level below the form and takes the first match; if no control has that
    ''' name, indexing the empty result throws.
    ''' </summary>
    Private Shared Function Find(ByVal main As Form, ByVal name As String) As Control
        Return main.Controls.Find(name, True)(0)
    End Function

    ''' <summary>
    ''' Flattens each list row into its cell texts joined by "|" and sorts the rows, so comparisons
    ''' ignore display order; empty cells remain as empty segments, as in "Copy|readme.txt|||".
    ''' </summary>
    Private Shared Function Rows(ByVal list As Control) As String()
        Return CType(list, ListView).Items.Cast(Of ListViewItem).Select(Function(i) String.Join("|", i.SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(s) s.Text))).OrderBy(Function(r) r).ToArray()
    End Function

    <Fact>
    Public Sub ConvertsTheSampleFromTheMainWindowAndAsksBeforeOverwriting()
        Dim project As String = CopyOfProject("Sample")
        ' Output is expected in a CS folder beside the .vbproj; both the file checks and the
        ' overwrite message rely on that path.
        Dim cs As String = Path.Combine(Path.GetDirectoryName(project), "CS")
        Dim main As Form = ShownMainWindow()
        Find(main, "txtFileName").Text = project

        ' The default reply is OK, and exactly one message box may appear during the run.
        Assert.Equal({"VB.Net to C# Converter: Conversion Completed"}, Answering(Sub() ClickLink(Find(main, "llConvertOneProject"))))

        ' Each row holds the action, the file name, the line count and two empty cells; readme.txt
        ' is copied rather than converted and has no count.
        Assert.Equal({"Convert|Module1.vb|36||", "Convert|Shape.vb|35||", "Convert|Watcher.vb|14||", "Copy|readme.txt|||"}, Rows(Find(main, "lvProjectFiles")))
        ' The total is the sum of the converted files: 36 + 35 + 14 = 85.
        Assert.Equal({"Total||85||"}, Rows(Find(main, "lvProjectTotals")))
        Dim bar As StatusStrip = CType(Find(main, "sbMain"), StatusStrip)
        ' Status bar items by index: 0 is the message, 1 the progress panel, 2 the elapsed time.
        Assert.Equal(100, CType(bar.Items(1), ProgressPanel).Value)
        Assert.Equal("100% Done", bar.Items(1).Text)
        Assert.StartsWith("Elapsed: 00:00:", bar.Items(2).Text)
        Assert.Equal("Conversion Done.", bar.Items(0).Text)
        Assert.Contains("Parsed File " & Path.GetDirectoryName(project) & "\Shape.vb.  Number of Lines: 35", Find(main, "txtDebug").Text)
        Assert.EndsWith("Conversion Done.", Find(main, "txtDebug").Text)
        ' Ordinal order puts uppercase before lowercase, which is why readme.txt comes after
        ' Watcher.cs.
        Assert.Equal({"Module1.cs", "Sample.csproj", "Shape.cs", "Watcher.cs", "readme.txt"}, Directory.GetFiles(cs).Select(Function(f) Path.GetFileName(f)).OrderBy(Function(f) f, StringComparer.Ordinal))
        Assert.Contains("foreach (string tempLoopVar_name in names)", File.ReadAllText(Path.Combine(cs, "Module1.cs")))

        ' Removing one output file shows whether the declined second run wrote anything.
        File.Delete(Path.Combine(cs, "Module1.cs"))
        ' Answering "No" clicks the No button of the confirmation box.
        Dim seen As List(Of String) = Answering(Sub() ClickLink(Find(main, "llConvertOneProject")), "No")
        Assert.Equal({"Confirm Overwrite: This Project has Already been Converted to C# in the Directory " & Path.GetDirectoryName(project) & "\CS\. If you Continue, this Conversion will be Overwritten.  Do You Want to Continue?"}, seen)
        Assert.False(File.Exists(Path.Combine(cs, "Module1.cs")))
        ' Done also clears the library's shared event, so the next test's window does not receive
        ' this window's events.
        Done(main)
    End Sub

    <Fact>
    Public Sub AProjectOverTheTrialLimitIsNotConvertedInTheTrial()
        Dim project As String = CopyOfProject("Sample")
        ' Seven hundred comment lines raise the project from 85 to 785 lines, past the 750 named
        ' in the message.
        File.AppendAllText(Path.Combine(Path.GetDirectoryName(project), "Module1.vb"), String.Concat(Enumerable.Repeat("' padding" & vbCrLf, 700)))
        Dim main As Form = ShownMainWindow()
        Find(main, "txtFileName").Text = project

        Dim seen As List(Of String) = Answering(Sub() ClickLink(Find(main, "llConvertOneProject")))

        Assert.Equal({"Trial Limit Exceeded: The Trial Version Limit of 750 Lines of Code was Exceeded.  You Must Purchase the Full Version to Convert this Project."}, seen)
        ' No CS folder was created, so the limit is checked before any output is written.
        Assert.False(Directory.Exists(Path.Combine(Path.GetDirectoryName(project), "CS")))
        Assert.Equal("Trial Limit Exceeded", CType(Find(main, "sbMain"), StatusStrip).Items(0).Text)
        Done(main)
    End Sub

    <Fact>
    Public Sub AnEmptyOrMissingProjectFileIsAskedFor()
        Dim main As Form = ShownMainWindow()
        Dim missing As String = Path.Combine(Path.GetTempPath(), "none", "Missing.vbproj")

        ' A name made only of spaces gets the same prompt as an empty one.
        Find(main, "txtFileName").Text = "  "
        Dim empty As List(Of String) = Answering(Sub() ClickLink(Find(main, "llConvertOneProject")))
        ' Any path that does not exist gets a message naming that path instead.
        Find(main, "txtFileName").Text = missing
        Dim notThere As List(Of String) = Answering(Sub() ClickLink(Find(main, "llConvertOneProject")))

        Assert.Equal({"VB.Net Project File Missing: Please Enter a VB.Net Project File to Convert or press the ""Browse..."" Button to Search for One."}, empty)
        Assert.Equal({"File Doesn't Exist: The VB.Net Project File " & missing & " Doesn't Exist"}, notThere)
        Done(main)
    End Sub

    <Fact>
    Public Sub ALineThatCannotBeClassifiedIsLoggedAndTheRestIsConverted()
        Dim project As String = CopyOfProject("Sample")
        ' Appends a line that fits no known statement form; the run must log it and still finish.
        File.AppendAllText(Path.Combine(Path.GetDirectoryName(project), "Module1.vb"), "Foo Bar" & vbCrLf)
        Dim main As Form = ShownMainWindow()
        Find(main, "txtFileName").Text = project

        Assert.Equal({"VB.Net to C# Converter: Conversion Completed"}, Answering(Sub() ClickLink(Find(main, "llConvertOneProject"))))
        ' The log entry names the file, the line number and the offending text.
        Assert.Contains("Error Classifying VB.Net Line.  Line may not be Converted Correctly: " & Path.GetDirectoryName(project) & "\Module1.vb Line 36: Foo Bar", Find(main, "txtDebug").Text)
        ' Module1.cs is still written despite the unclassified line.
        Assert.True(File.Exists(Path.Combine(Path.GetDirectoryName(project), "CS", "Module1.cs")))
        Done(main)
    End Sub
End Class
