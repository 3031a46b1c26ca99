Imports vbtocsbase

Public Class MainWindowTests

    Private Shared Function Find(ByVal f As Form, ByVal name As String) As Control
        Return f.Controls.Find(name, True)(0)
    End Function

    ''' <summary>
    ''' The link of the task pane's task with this text.
    ''' </summary>
    Private Shared Function Task(ByVal main As Form, ByVal text As String) As Control
        ' Looks through every control under the task pane; Single throws unless exactly one
        ' control carries that text, so task captions must stay unique.
        Return AllControls(Find(main, "SmartExplorerTaskPane1")).Single(Function(c) c.Text = text)
    End Function

    ''' <summary>
    ''' Clicks a link with the timer answering message boxes using reply, and returns what they
    ''' showed.
    ''' </summary>
    Private Shared Function Click(ByVal link As Control, Optional ByVal reply As String = "OK") As List(Of String)
        Return Answering(Sub() ClickLink(link), reply)
    End Function

    <Fact>
    Public Sub TheRegistrationDialogRefusesAnEmptyOrWrongCodeAndCancels()
        ' Without a registration file the window starts as the trial, which the final title check
        ' depends on.
        If File.Exists(RegistrationFileName()) Then File.Delete(RegistrationFileName())
        Dim main As Form = ShownMainWindow()
        Dim lockMoved As Boolean
        ' The registration dialog is not a message box, so it is handed to answer; answer runs
        ' from the message loop, and the boxes its button clicks open are answered by the same
        ' timer.
        Dim seen As List(Of String) = Answering(Sub() ClickLink(Task(main, "Enter Registration Code")), answer:=
            Sub(f)
                Dim lock As Control = Find(f, "picLock")
                Dim start As Integer = lock.Left
                ' Waits up to ten seconds for the lock picture to move while nothing is typed,
                ' which shows the dialog keeps updating while it is modal.
                lockMoved = WaitFor(Function() lock.Left <> start)
                ' A single space counts as no code at all.
                Find(f, "txtCode").Text = " "
                CType(Find(f, "btnOk"), Button).PerformClick()
                ' A code that matches the five-group layout but fails the key check is refused as
                ' invalid.
                Find(f, "txtCode").Text = "ABCDE-FGHIJ-KLMNP-QRSTU-VWXYZ"
                CType(Find(f, "btnOk"), Button).PerformClick()
                ClickLink(Find(f, "llGetRegistrationCode"))
                CType(Find(f, "btnCancel"), Button).PerformClick()
            End Sub)

        Assert.True(lockMoved)
        ' Four entries: the dialog title and three message boxes, the last from the link.
        Assert.Equal(4, seen.Count)
        Assert.Equal({"Enter Registration Code", "Missing Code: You Must Enter a Registration Code", "Invalid Key: Invalid Key Entered"}, seen.Take(3))
        Assert.StartsWith("Error Opening Website: Error Opening Website http://", seen(3))
        ' Cancelling writes no registration file, so the window stays in the trial.
        Assert.False(File.Exists(RegistrationFileName()))
        Assert.EndsWith("*** TRIAL VERSION ***", main.Text)
        Done(main)
    End Sub

    <Fact>
    Public Sub AWrongOrEmptyRegistrationCodeLeavesTheTrial()
        Try
            For Each code As String In {"ABCDE-FGHIJ-KLMNP-QRSTU-VWXYZ", ""}
                Assert.False(New KeyGenerator().CheckKey(code))
                File.WriteAllText(RegistrationFileName(), code)
                ' Reset first, so the assertion below proves DetermineIfTrialVersion itself
                ' switched back to the trial.
                IsTrialVersion = False
                DetermineIfTrialVersion()
                Assert.True(IsTrialVersion)
            Next
        Finally
            ' Always removed so later tests start with no registration file.
            File.Delete(RegistrationFileName())
        End Try
    End Sub

    <Fact>
    Public Sub OpeningTheProjectsTellsWhatIsMissingOrThatTheDesktopCouldNotOpenThem()
        Dim project As String = CopyOfProject("Sample")
        Dim csproj As String = Path.Combine(Path.GetDirectoryName(project), "CS", "Sample.csproj")
        Dim main As Form = ShownMainWindow()
        ' The ".old" suffix points at a file that does not exist.
        Find(main, "txtFileName").Text = project & ".old"

        Assert.Equal({"Project File Doesn't Exist: VB.Net Project File " & project & ".old Doesn't Exist."}, Click(Task(main, "Open Original VB.Net Project")))
        ' Before any conversion there is no C# project, which is reported as not converted.
        Assert.Equal({"Project Not Converted: Project has not been Converted to C# Yet."}, Click(Task(main, "Open Converted C# project")))
        Find(main, "txtFileName").Text = project
        ' With the real path the existence check passes, and the report is of a failed open that
        ' names the project.
        Assert.Equal({"VB.Net to C# Converter: Error Opening VB.Net Project: " & project}, Click(Task(main, "Open Original VB.Net Project")))
        ' Converting creates CS\Sample.csproj for the checks that follow.
        Click(Find(main, "llConvertOneProject"))
        Assert.Equal({"VB.Net to C# Converter: Error Opening C# Project: " & Path.GetDirectoryName(project) & "\CS\Sample.csproj"}, Click(Find(main, "llOpenCSharpProject")))
        File.Delete(csproj)
        ' With the CS folder present but its .csproj gone, a different message is shown than
        ' before conversion.
        Assert.Equal({"Project File Not Found: The C# Project File " & Path.GetDirectoryName(project) & "\CS\Sample.csproj Doesn't Exist. Project File Cannot be Opened."}, Click(Task(main, "Open Converted C# project")))
        Done(main)
    End Sub

    <Fact>
    Public Sub TheHelpAndBuyLinksReportThatTheWebsiteCouldNotBeOpened()
        Dim main As Form = ShownMainWindow()
        Dim pages As New List(Of String)
        ' Each help or buy task shows one message box, collected in click order.
        For Each text As String In {"Frequently Asked Questions (FAQ)", "Why Convert My Project to C#?", "Tips for Conversion", "ROI Calculator", "Buy Program and Get Registration Code"}
            pages.AddRange(Click(Task(main, text)))
        Next
        ' Expected messages pair each task, in the same order, with its page name appended to a
        ' common prefix.
        Assert.Equal({"faq.htm", "topten.htm", "tips.htm", "roi_calculator.htm", "buy.htm"}.Select(Function(p) "Error Opening Website: Error Opening Website http://www.vendor.example/" & p), pages)
        Done(main)
    End Sub

    <Fact>
    Public Sub TheFileListSortsByTheClickedColumnAndReversesOnASecondClick()
        Dim project As String = CopyOfProject("Sample")
        Dim main As Form = ShownMainWindow()
        Find(main, "txtFileName").Text = project
        ' Conversion fills the file list with four rows to sort.
        Click(Find(main, "llConvertOneProject"))
        Dim list As ReportListView.ReportListView = CType(Find(main, "lvProjectFiles"), ReportListView.ReportListView)
        ' Reads one column's cell texts in the current display order.
        Dim column As Func(Of Integer, String()) = Function(c) list.Items.Cast(Of ListViewItem).Select(Function(i) i.SubItems(c).Text).ToArray()
        ' Invokes the protected OnColumnClick so the list reacts as if a header had been clicked.
        Dim header As Action(Of Integer) = Sub(c) GetType(ListView).GetMethod("OnColumnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(list, {New ColumnClickEventArgs(c)})

        header(2)
        ' The line count column sorts numerically, with readme.txt's empty cell first.
        Assert.Equal({"", "14", "35", "36"}, column(2))
        header(2)
        ' A second click on the same column reverses the order.
        Assert.Equal({"36", "35", "14", ""}, column(2))
        header(1)
        ' Sorting by name ignores case, so readme.txt falls between Module1.vb and Shape.vb.
        Assert.Equal({"Module1.vb", "readme.txt", "Shape.vb", "Watcher.vb"}, column(1))
        ' After sorting, row colours alternate by position rather than following the rows.
        Assert.Equal({Color.White, Color.LightCyan, Color.White, Color.LightCyan}, list.Items.Cast(Of ListViewItem).Select(Function(i) i.BackColor))
        Done(main)
    End Sub

    <Fact>
    Public Sub ResizingGivesTheFileNameColumnTheRoomTheOthersLeave()
        Dim main As Form = ShownMainWindow()
        Dim files As ListView = CType(Find(main, "lvProjectFiles"), ListView)
        main.Width += 120
        ' After a resize the name column takes the width the other two columns leave, and the
        ' totals list gets the same width so the two lists line up.
        Assert.Equal(files.Width - files.Columns(0).Width - files.Columns(2).Width, files.Columns(1).Width)
        Assert.Equal(files.Columns(1).Width, CType(Find(main, "lvProjectTotals"), ListView).Columns(1).Width)
        Done(main)
    End Sub
End Class
