' Runs the converter's main window: the user picks a VB.Net project file, and ConvertProject
' builds a VBProjectFile from it, lists its files and runs DoConversion synchronously on the UI
' thread. Progress comes back through the shared VBConverterObject.ConversionEvent, which the Load
' handler wires to ConversionEventHandler. That dispatcher sends each event type to helpers that
' update the file list, the totals row, the status bar and the timestamped log. ConvertProject
' resets startTime and totalLines before the conversion starts, and the progress and file-parsed
' callbacks read them, so those callbacks assume a conversion is under way.
#Region " Imports "
Imports System.IO
Imports vbtocsbase
#End Region

Public Class frmMain

#Region " Local Variable Declarations "

    Dim f As VBFile

    Dim physicalLineCount As Integer = 0
    Dim logicalLineCount As Integer = 0
    Dim tokenCount As Integer = 0

    Dim totalPhysicalLines As Integer

    ''' <summary>
    ''' Project being converted; it stays set after the conversion so OpenCSharpProject can find the
    ''' generated C# project file.
    ''' </summary>
    Dim vbProjectFile As VBProjectFile
    Dim vbProjectFiles As ArrayList
    Dim currentProjectIndex As Integer
    Dim currentProjectListViewItem As ListViewItem
    ''' <summary>
    ''' Set when a conversion starts; UpdateTimes subtracts it from the current time to show the
    ''' elapsed time.
    ''' </summary>
    Dim startTime As Date
    ''' <summary>
    ''' Running sum of parsed line counts shown in the totals row. It is zeroed in Load and again at
    ''' the start of each conversion, then increased by FileParsed.
    ''' </summary>
    Dim totalLines As Integer

#End Region

#Region " Constructor "

    Public Sub New()
        ' The licence key is assigned before InitializeComponent creates the form's third-party
        ' task and status controls.
        Xceed.SmartUI.Licenser.LicenseKey = "XXXXX-XXXXX-XXXXX-XXXX"
        InitializeComponent()
    End Sub

#End Region

    ''' <summary>
    ''' Windows Forms needs a single-threaded apartment for the message loop and for dialogs such as
    ''' the open-file dialog.
    ''' </summary>
    <STAThread()> Public Shared Sub Main()
        Application.Run(New frmMain())
    End Sub


#Region " Local Methods "

    ''' <summary>
    ''' pctDone is a fraction, so it is scaled by 100. For example, 0.456 becomes 46. CInt uses
    ''' banker's rounding, so 0.125 becomes 12, not 13.
    ''' </summary>
    Private Sub ProjectPctDone(ByVal pctDone As Double)

        Try
            Me.sbppMain.Value = CInt(pctDone * 100)
            Me.sbppMain.Text = CInt(pctDone * 100) & "% Done"

            ' The elapsed-time panel is only refreshed here, so it advances only as often as
            ' PctDone events arrive.
            Call UpdateTimes()

        Catch ex As Exception
            Call HandleException(ex)
        End Try

    End Sub


    Private Sub UpdateStatus(ByVal msg As String)

        Try
            Me.sbpMain.Text = msg
        Catch ex As Exception
            Call HandleException(ex)
        End Try

    End Sub


    Private Sub LoadProjectFiles()

        Try

            ' Indices 0 to 4 give five cells: the action, the file name, the line count (filled in
            ' later by FileParsed) and blanks. The array is reused for every row because the
            ' ListViewItem constructor builds its own sub-items from the strings.
            Dim newitems(4) As String
            Dim lvitem As ListViewItem
            Dim vbFile As VBFile
            Dim nonVBFile As String

            Me.lvProjectFiles.Items.Clear()

            newitems(2) = ""
            newitems(3) = ""


            ' Files to convert are listed first and tagged with their bare file name, so
            ' FileParsed can find the row again through ItemTagged using the same
            ' FileNameWithoutDirectory value.
            For Each vbFile In Me.vbProjectFile.VbFiles.Values
                newitems(0) = "Convert"
                newitems(1) = vbFile.FileNameWithoutDirectory

                lvitem = New ListViewItem(newitems)
                lvitem.Tag = vbFile.FileNameWithoutDirectory
                lvitem.ImageIndex = 0

                Me.lvProjectFiles.Items.Add(lvitem)

            Next

            ' Non-VB files are only copied, so their rows get the "Copy" action and a different
            ' image. Their line-count cell stays blank.
            For Each nonVBFile In Me.vbProjectFile.NonVbFiles

                newitems(0) = "Copy"
                newitems(1) = nonVBFile

                lvitem = New ListViewItem(newitems)
                lvitem.Tag = nonVBFile
                lvitem.ImageIndex = 14
                Me.lvProjectFiles.Items.Add(lvitem)

            Next

            Me.lvProjectFiles.SetColors()

        Catch ex As Exception
            Call HandleException(ex)
        End Try

    End Sub

    Sub FileParsed(ByVal vbFile As VBFile)

        Dim lvitem As ListViewItem

        Try

            ' The lookup key must match the Tag set in LoadProjectFiles, which must therefore run
            ' before DoConversion raises any FileParsed events.
            lvitem = Me.lvProjectFiles.ItemTagged(vbFile.FileNameWithoutDirectory)
            lvitem.SubItems(2).Text = vbFile.Lines.Count
            totalLines = totalLines + vbFile.Lines.Count

            ' Row 0 of the totals list is the single "Total" row created in the Load handler.
            Me.lvProjectTotals.Items(0).SubItems(2).Text = totalLines

            Me.WriteLogMessage("Parsed File " & vbFile.FileName & ".  Number of Lines: " & vbFile.Lines.Count)
            ' The conversion runs on the UI thread, so this lets the list and log repaint between
            ' files. Because it also processes clicks, ConvertProject disables its controls
            ' beforehand.
            Application.DoEvents()

        Catch ex As Exception
            Call HandleException(ex)
        End Try

    End Sub

    Private Sub UpdateTimes()
        Dim elapsedDisplay As String


        Try
            Dim elapsed As New TimeSpan(Now.Ticks - Me.startTime.Ticks)


            ' TimeSpan text looks like "00:01:23.4567890", and keeping the first 8 characters
            ' gives "00:01:23". For a span of a day or more, such as "1.02:03:04", the day prefix
            ' pushes the seconds out of those 8 characters.
            elapsedDisplay = elapsed.ToString()
            If elapsedDisplay.Length >= 8 Then
                elapsedDisplay = Mid(elapsedDisplay, 1, 8)
            End If

            Me.sbpElapsedTime.Text = "Elapsed: " & elapsedDisplay


        Catch ex As Exception
            Call HandleException(ex)
        End Try

    End Sub

    Public Sub MouseBusy()
        Try
            Cursor.Current = Cursors.WaitCursor
            ' Pumping messages here lets the wait cursor appear before the long synchronous
            ' conversion blocks the UI thread.
            System.Windows.Forms.Application.DoEvents()
        Catch ex As Exception
            Call HandleException(ex)
        End Try
    End Sub

    Public Sub MouseNormal()

        Try
            Cursor.Current = Cursors.Default
            System.Windows.Forms.Application.DoEvents()
        Catch ex As Exception
            Call HandleException(ex)
        End Try

    End Sub

    Private Sub DisplayTitle()

        Try

            If IsTrialVersion Then
                Me.Text = "VB.Net to C# Converter - Version " & ProgramVersion & "  - *** TRIAL VERSION ***"
            Else
                Me.Text = "VB.Net to C# Converter - Version " & ProgramVersion & " - Full Registered Version"
            End If

        Catch ex As Exception
            Call HandleException(ex)

            ' If building the full title fails, a plain title is tried instead. Any error in that
            ' fallback is ignored so the form can still load.
            Try
                Me.Text = "VB.Net to C# Converter"
            Catch ex2 As Exception
                ' Don't do a thing.
            End Try

        End Try

    End Sub

#End Region

#Region " Event Handlers "

    'Form Load Event Handler
    '--------------------------------------------------------------------------------------------------------------------

    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Try

            ' Every converter notification reaches this form through this one subscription, so it
            ' must be in place before any conversion starts.
            AddHandler VBConverterObject.ConversionEvent, AddressOf Me.ConversionEventHandler

            ' When no licence file exists, the licence dialog is shown modally before trial status
            ' is determined, so DetermineIfTrialVersion sees the outcome of that dialog.
            If Not File.Exists(LicenseFileName()) Then
                Dim fLicense As New frmLicense()
                fLicense.ShowDialog()
            End If

            Call DetermineIfTrialVersion()
            If Not IsTrialVersion Then
                Me.tskEnterUnlockCode.Enabled = False
            Else
                Me.tskEnterUnlockCode.Enabled = True
            End If

            Call Me.DisplayTitle()

            ' Builds the single totals row with five cells. Cell 2 is later overwritten by
            ' FileParsed with the running line count.
            Dim newItems(4) As String
            newItems(0) = "Total"
            newItems(1) = ""

            Me.lvProjectTotals.Items.Clear()
            Dim lvitem As New ListViewItem(newItems)
            Me.lvProjectTotals.Items.Add(lvitem)
            Me.totalLines = 0

            Call PickConvertOneProject()

        Catch ex As Exception
            Call HandleException(ex)
        End Try


    End Sub

#Region " Methods that Switch Tabs "
    Private Sub PickConvertOneProject()
        Try

            ' Moves the conversion panel to the form's top-left corner and shows it.
            Me.pnlConvertOne.Location = New System.Drawing.Point(0, 0)
            Me.pnlConvertOne.Visible = True

        Catch ex As Exception
            Call HandleException(ex)
        End Try

    End Sub

#End Region

    Private Sub tskConvertOneProject_Click(ByVal sender As Object, ByVal e As Xceed.SmartUI.SmartItemClickEventArgs) Handles tskConvertOneProject.Click
        Try

            Call ConvertProject()

        Catch ex As Exception
            Call HandleException(ex)
            MsgBox("Error Running Conversion", MsgBoxStyle.OkOnly Or MsgBoxStyle.Exclamation, "Conversion Error")
        End Try
    End Sub

    Private Sub llOpenCSharpProject_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llOpenCSharpProject.LinkClicked
        Call OpenCSharpProject()
    End Sub

    Private Sub OpenCSharpProject()

        Try

            If IsNothing(Me.vbProjectFile) Then
                MsgBox("Project has not been Converted to C# Yet.", MsgBoxStyle.OkOnly, "Project Not Converted")
                Exit Sub
            End If

            Dim csProj As String


            ' The path is built by plain concatenation, so TargetDirectory must return a path that
            ' already ends in a separator.
            csProj = Me.vbProjectFile.TargetDirectory() & Me.vbProjectFile.CSharpFileName

            If Not File.Exists(csProj) Then
                MsgBox("The C# Project File " & csProj & " Doesn't Exist. Project File Cannot be Opened.", MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly, "Project File Not Found")
            Else
                ' Starting a project file opens it with whatever application the shell associates
                ' with its extension.
                System.Diagnostics.Process.Start(csProj)
            End If

        Catch ex As Exception
            Call HandleException(ex)
            MsgBox("Error Opening C# Project: " & Me.vbProjectFile.TargetDirectory() & Me.vbProjectFile.CSharpFileName, MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly, "VB.Net to C# Converter")
        End Try


    End Sub

    Private Sub llConvertOneProject_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llConvertOneProject.LinkClicked
        Call ConvertProject()
    End Sub

    Private Sub ConvertProject()

        Try
            ' A blank or whitespace-only path is rejected before the file-existence check.
            If Trim(Me.txtFileName.Text) = "" Then
                MsgBox("Please Enter a VB.Net Project File to Convert or press the ""Browse..."" Button to Search for One.", MsgBoxStyle.OkOnly, "VB.Net Project File Missing")
                Exit Sub
            End If

            If Not File.Exists(Me.txtFileName.Text) Then

                MsgBox("The VB.Net Project File " & Me.txtFileName.Text & " Doesn't Exist", MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly, "File Doesn't Exist")
                Exit Sub

            End If

            ' A new VBProjectFile replaces any earlier one, even if the user then declines the
            ' overwrite prompt below.
            Me.vbProjectFile = New VBProjectFile(Me.txtFileName.Text)

            If vbProjectFile.TargetDirectoryExists Then
                If MsgBox("This Project has Already been Converted to C# in the Directory " & Me.vbProjectFile.TargetDirectory() & ". If you Continue, this Conversion will be Overwritten.  Do You Want to Continue?", MsgBoxStyle.YesNo, "Confirm Overwrite") = MsgBoxResult.No Then
                    Exit Sub
                End If
            End If


            Me.WriteLogMessage("Starting to Convert Project File: " & Me.txtFileName.Text)
            Me.WriteBlankLogMessage()

            Me.startTime = Now()
            ' Every action that could start another conversion, or open or replace the project, is
            ' disabled. This is needed because FileParsed pumps messages during the synchronous
            ' conversion.
            Me.llConvertOneProject.Enabled = False
            Me.llOpenCSharpProject.Enabled = False
            Me.tskOpenCSharpProject.Enabled = False
            Me.tskOpenVBProject.Enabled = False
            Me.tskPickVBProject.Enabled = False
            Me.tskConvertOneProject.Enabled = False

            Me.llBrowse.Enabled = False
            Me.totalLines = 0

            Call Me.MouseBusy()
            Me.sbpLight.ImageIndex = 4
            Call Me.UpdateStatus("Converting Project File: " & Me.txtFileName.Text)

            ' The file list must be filled before DoConversion, because FileParsed events look up
            ' these rows by tag.
            Call Me.LoadProjectFiles()

            Call Me.vbProjectFile.DoConversion()

            Me.sbppMain.Text = "100% Done"
            Me.sbppMain.Value = 100

            Me.WriteBlankLogMessage()

            ' Copies whatever the elapsed-time panel last showed into the log, relabelled, as the
            ' final duration.
            Me.WriteLogMessage(Replace(Me.sbpElapsedTime.Text, "Elapsed:", "Elapsed Time:"))

            ' The "Conversion Done" message box appears only when the project's total is within
            ' TrialLines. Above that limit, the only notice is whatever TrialLimitExceeded
            ' reports.
            If Me.vbProjectFile.TotalLines <= TrialLines Then
                Me.WriteLogMessage("Conversion Done.")
                Call Me.UpdateStatus("Conversion Done.")
                MsgBox("Conversion Completed", MsgBoxStyle.OkOnly, "VB.Net to C# Converter")
            End If

            Me.llOpenCSharpProject.Enabled = True
            Me.tskOpenCSharpProject.Enabled = True
            Me.tskOpenVBProject.Enabled = True
            Me.llConvertOneProject.Enabled = True
            Me.tskPickVBProject.Enabled = True
            Me.tskConvertOneProject.Enabled = True
            Me.llBrowse.Enabled = True

            Me.sbpLight.ImageIndex = 13
            Call Me.MouseNormal()

        Catch ex As Exception
            ' The same controls as on success are re-enabled, so the user can retry after an
            ' error.
            Me.llOpenCSharpProject.Enabled = True
            Me.tskOpenCSharpProject.Enabled = True
            Me.tskOpenVBProject.Enabled = True
            Me.llConvertOneProject.Enabled = True
            Me.tskPickVBProject.Enabled = True
            Me.tskConvertOneProject.Enabled = True
            Me.llBrowse.Enabled = True


            Call HandleException(ex)
            MsgBox("Error Converting Project to C#", MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly, "VB.Net to C# Converter")

        End Try

    End Sub

    Private Sub TrialLimitExceeded()

        Try

            ' Forces the progress display to 100% so it does not stay at a partial value once the
            ' limit stops the work.
            Me.sbppMain.Text = "100% Done"
            Me.sbppMain.Value = 100

            Dim msg As String

            msg = "The Trial Version Limit of " & TrialLines.ToString() & " Lines of Code was Exceeded.  You Must Purchase the Full Version to Convert this Project."

            Me.WriteBlankLogMessage()
            Me.WriteLogMessage(msg)

            Me.UpdateStatus("Trial Limit Exceeded")

            MsgBox(msg, MsgBoxStyle.Information Or MsgBoxStyle.OkOnly, "Trial Limit Exceeded")

        Catch ex As Exception
            Call HandleException(ex)
        End Try

    End Sub

    Private Sub frmMain_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize

        Try
            ' Column 1 (the file name) takes whatever width the other two columns leave. The
            ' totals list is then sized column for column like the file list, so its values line
            ' up.
            Me.lvProjectFiles.Columns(1).Width = Me.lvProjectFiles.Width - Me.lvProjectFiles.Columns(0).Width - Me.lvProjectFiles.Columns(2).Width
            Me.lvProjectTotals.SizeColumnsLike(Me.lvProjectFiles)
        Catch ex As Exception
            Call HandleException(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Writes the failing line's Description into the log, set off by blank lines so it stands out
    ''' among the per-file messages.
    ''' </summary>
    Private Sub ParseError(ByVal l As LogicalLine)

        Try

            Me.WriteBlankLogMessage()
            Me.WriteLogMessage("Error Parsing VB.Net Line.  Line may not be Converted Correctly: " & l.Description)
            Me.WriteBlankLogMessage()

        Catch ex As Exception
            Call HandleException(ex)
        End Try

    End Sub

    Private Sub ClassifyLineError(ByVal l As LogicalLine)

        Try

            Me.WriteBlankLogMessage()
            Me.WriteLogMessage("Error Classifying VB.Net Line.  Line may not be Converted Correctly: " & l.Description)
            Me.WriteBlankLogMessage()

        Catch ex As Exception
            Call HandleException(ex)
        End Try

    End Sub

    Private Sub ToCSharpError(ByVal l As LogicalLine)

        Try

            Me.WriteBlankLogMessage()
            Me.WriteLogMessage("Error Converting Line to C#: " & l.Description)
            Me.WriteBlankLogMessage()

        Catch ex As Exception
            Call HandleException(ex)
        End Try

    End Sub

    Private Sub tskOpenVbProject_Click(ByVal sender As Object, ByVal e As Xceed.SmartUI.SmartItemClickEventArgs) Handles tskOpenVBProject.Click
        Try

            If Not File.Exists(Me.txtFileName.Text) Then
                MsgBox("VB.Net Project File " & Me.txtFileName.Text & " Doesn't Exist.", MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly, "Project File Doesn't Exist")
            Else
                System.Diagnostics.Process.Start(Me.txtFileName.Text)
            End If

        Catch ex As Exception
            Call HandleException(ex)
            MsgBox("Error Opening VB.Net Project: " & Me.txtFileName.Text, MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly, "VB.Net to C# Converter")
        End Try

    End Sub

    Private Sub tskOpenCSharpProject_Click(ByVal sender As Object, ByVal e As Xceed.SmartUI.SmartItemClickEventArgs) Handles tskOpenCSharpProject.Click
        Call OpenCSharpProject()
    End Sub

    Private Sub BrowseForProject()

        Try
            ' The dialog result is not checked. The text box takes whatever FileName holds once
            ' the dialog closes.
            Me.ofdVbProject.Multiselect = False
            Me.ofdVbProject.ShowDialog()
            Me.txtFileName.Text = Me.ofdVbProject.FileName
        Catch ex As Exception
            Call HandleException(ex)
        End Try

    End Sub

    Private Sub llBrowse_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llBrowse.LinkClicked
        Call BrowseForProject()
    End Sub

    Private Sub tskEnterUnlockCode_Click(ByVal sender As Object, ByVal e As Xceed.SmartUI.SmartItemClickEventArgs) Handles tskEnterUnlockCode.Click

        Try
            Dim f As New frmEnterRegistration()

            ' The unlock task is enabled according to the trial status as it was before the dialog
            ' opens. Afterwards, DisplayTitle reflects any change the dialog made.
            If IsTrialVersion Then
                tskEnterUnlockCode.Enabled = True
            Else
                tskEnterUnlockCode.Enabled = False
            End If
            f.ShowDialog()

            DisplayTitle()
        Catch ex As Exception
            Call HandleException(ex)
        End Try

    End Sub

    Private Sub tskPickVBProject_Click(ByVal sender As Object, ByVal e As Xceed.SmartUI.SmartItemClickEventArgs) Handles tskPickVBProject.Click
        Call BrowseForProject()
    End Sub

    ''' <summary>
    ''' Opens a web page through the shell's default handler. A failure is passed to HandleException
    ''' and reported to the user.
    ''' </summary>
    Private Sub tskFaq_Click(ByVal sender As Object, ByVal e As Xceed.SmartUI.SmartItemClickEventArgs) Handles tskFaq.Click

        Try
            System.Diagnostics.Process.Start("http://www.vendor.example/faq.htm")
        Catch ex As Exception
            Call HandleException(ex)
            MsgBox("Error Opening Website http://www.vendor.example/faq.htm", MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly, "Error Opening Website")
        End Try

    End Sub

    Private Sub tskWhyConvert_Click(ByVal sender As Object, ByVal e As Xceed.SmartUI.SmartItemClickEventArgs) Handles tskWhyConvert.Click

        Try
            System.Diagnostics.Process.Start("http://www.vendor.example/topten.htm")
        Catch ex As Exception
            Call HandleException(ex)
            MsgBox("Error Opening Website http://www.vendor.example/topten.htm", MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly, "Error Opening Website")
        End Try

    End Sub

    Private Sub tskTips_Click(ByVal sender As Object, ByVal e As Xceed.SmartUI.SmartItemClickEventArgs) Handles tskTips.Click

        Try
            System.Diagnostics.Process.Start("http://www.vendor.example/tips.htm")
        Catch ex As Exception
            Call HandleException(ex)
            MsgBox("Error Opening Website http://www.vendor.example/tips.htm", MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly, "Error Opening Website")
        End Try

    End Sub

    Private Sub tskROICalculator_Click(ByVal sender As Object, ByVal e As Xceed.SmartUI.SmartItemClickEventArgs) Handles tskROICalculator.Click


        Try
            System.Diagnostics.Process.Start("http://www.vendor.example/roi_calculator.htm")
        Catch ex As Exception
            Call HandleException(ex)
            MsgBox("Error Opening Website http://www.vendor.example/roi_calculator.htm", MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly, "Error Opening Website")
        End Try

    End Sub

    Private Sub tskBuyProgram_Click(ByVal sender As Object, ByVal e As Xceed.SmartUI.SmartItemClickEventArgs) Handles tskBuyProgram.Click
        Try
            System.Diagnostics.Process.Start("http://www.vendor.example/buy.htm")
        Catch ex As Exception
            Call HandleException(ex)
            MsgBox("Error Opening Website http://www.vendor.example/buy.htm", MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly, "Error Opening Website")
        End Try
    End Sub

    ''' <summary>
    ''' The meaning of obj1 depends on eventtype: a LogicalLine for the line-error events, a VBFile
    ''' for FileParsed, and a numeric fraction for PctDone. If obj1 has the wrong type, the cast
    ''' exception is caught below.
    ''' </summary>
    Private Sub ConversionEventHandler(ByVal eventtype As ConversionEventType, ByVal obj1 As Object, ByVal obj2 As Object, ByVal msg As String)

        Try


            Select Case eventtype
                Case ConversionEventType.CannotClassifyLine
                    Call ClassifyLineError(CType(obj1, LogicalLine))

                Case ConversionEventType.ConversionDone
                    Me.WriteBlankLogMessage()
                    Me.WriteLogMessage("Conversion Done")

                    StatusMessage("Conversion Done")

                Case ConversionEventType.ErrorConvertingToCSharp
                    Call ToCSharpError(CType(obj1, LogicalLine))

                Case ConversionEventType.Exception
                    StatusMessage("Internal Error")


                Case ConversionEventType.FileParsed
                    Call FileParsed(CType(obj1, VBFile))

                Case ConversionEventType.ParseError
                    Call ParseError(CType(obj1, LogicalLine))

                Case ConversionEventType.PctDone

                    ' obj1 is converted to Double and passed on as a 0-to-1 fraction, which
                    ' ProjectPctDone scales to a percentage.
                    Call Me.ProjectPctDone(CDbl(obj1))

                Case ConversionEventType.StatusMessage

                    ' The converter's free-text status goes straight to the main status panel.
                    Me.sbpMain.Text = msg

                Case ConversionEventType.TrialLimitExceeded
                    Call TrialLimitExceeded()


            End Select


        Catch ex As Exception
            Call HandleException(ex)

        End Try


    End Sub

#End Region

    Public Sub WriteLogMessage(ByVal msg As String)

        Try
            ' A line break is added before each entry rather than after it, so the log's first
            ' line is always empty. Each entry is stamped with the current time.
            Me.txtDebug.Text = Me.txtDebug.Text & vbCrLf & Now.ToLongTimeString & " " & msg
        Catch ex As Exception
            Call HandleException(ex)
        End Try

    End Sub

    Public Sub WriteBlankLogMessage()

        Try

            ' Adds only a line break, which separates groups of messages and leaves the next entry
            ' below an empty line.
            Me.txtDebug.Text = Me.txtDebug.Text & vbCrLf
        Catch ex As Exception
            Call HandleException(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Most try/catch blocks in the form, including those in the logging helpers, pass their
    ''' exceptions here.
    ''' </summary>
    Private Sub HandleException(ByVal ex As Exception)

        Try

        Catch ex2 As Exception
            'Don't Do Anything.
        End Try

    End Sub

End Class
