Imports vbtocsbase
Imports vbtocs

Public Class ProgramStartTests
    Public Sub New()
        ' Uses the same working folder as ShownMainWindow, so this test checks and deletes the
        ' same licence file the window reads.
        Environment.CurrentDirectory = AppDomain.CurrentDomain.BaseDirectory
    End Sub

    <Fact>
    Public Sub FirstStartShowsTheAgreementThenTheTrialWindowAndTheNextStartDoesNot()
        ' Deleting the licence file restores the first start, when the agreement is shown.
        If File.Exists(LicenseFileName()) Then File.Delete(LicenseFileName())
        Dim agreement As String = ""
        Dim main As New frmMain()
        Dim seen As List(Of String) = Answering(Sub() main.Show(), answer:=Sub(f)
                                                                               Dim text As Control = f.Controls("RichTextBox1")
                                                                               ' The agreement text is filled in after the dialog
                                                                               ' appears, so the test waits for it before reading
                                                                               ' it.
                                                                               WaitFor(Function() text.Text <> "")
                                                                               agreement = text.Text
                                                                               CType(f.Controls("btnAgree"), Button).PerformClick()
                                                                           End Sub)
        Assert.Equal({"License Agreement"}, seen)
        Assert.Contains("License Agreement", agreement)
        ' Agreeing writes the licence file, which is what makes the second start silent.
        Assert.True(File.Exists(LicenseFileName()))
        Assert.Equal("VB.Net to C# Converter - Version " & ProgramVersion & "  - *** TRIAL VERSION ***", main.Text)
        Dim pane As Control = main.Controls("SmartExplorerTaskPane1")
        ' Each group in the task pane shows its title in its first child control.
        Assert.Equal({"Convert", "Open Projects", "Help", "Registration"}, pane.Controls.Cast(Of Control).Select(Function(g) g.Controls(0).Text))
        Assert.True(AllControls(pane).Single(Function(c) c.Text = "Enter Registration Code").Enabled)
        Assert.Equal({"Convert", "Log"}, CType(main.Controls("tcMain"), TabControl).TabPages.Cast(Of TabPage).Select(Function(p) p.Text))
        Assert.Equal("Ready", CType(main.Controls("sbMain"), StatusStrip).Items(0).Text)
        Done(main)

        Dim again As New frmMain()
        ' With the licence file now present, showing a second window opens no modal windows at
        ' all.
        Assert.Empty(Answering(Sub() again.Show()))
        Done(again)
    End Sub
End Class
