Imports System.Reflection
Imports vbtocsbase

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Answers the modal windows a job opens, as a user would, and records what they said.
''' </summary>
Public Module Dialogs

    ''' <summary>
    ''' Runs work while a timer answers each modal window that opens: a message box is recorded as
    ''' "caption: text" and answered with the button named reply; any other window is recorded by
    ''' its title and handed to answer.
    ''' </summary>
    Public Function Answering(ByVal work As Action, Optional ByVal reply As String = "OK", Optional ByVal answer As Action(Of Form) = Nothing) As List(Of String)
        Dim seen As New List(Of String)
        Dim handled As New HashSet(Of Form)
        Dim t As New Timer() With {.Interval = 50}
        AddHandler t.Tick, Sub()
                               For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                                   If f.Modal AndAlso f.Visible AndAlso handled.Add(f) Then
                                       Dim text As FieldInfo = f.GetType.GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                                       If IsNothing(text) Then
                                           seen.Add(f.Text)
                                           ' Answered from the message loop, so that the message boxes the answer
                                           ' opens are answered in turn.
                                           If Not IsNothing(answer) Then f.BeginInvoke(answer, f)
                                       Else
                                           seen.Add(f.Text & ": " & CStr(text.GetValue(f)))
                                           Dim buttons As List(Of Button) = f.Controls.OfType(Of Button).ToList()
                                           Dim b As Button = buttons.FirstOrDefault(Function(x) x.Text.Replace("&", "").ToUpper = reply.ToUpper)
                                           If IsNothing(b) Then b = buttons.First()
                                           b.PerformClick()
                                       End If
                                   End If
                               Next
                           End Sub
        t.Start()
        Try
            work()
        Finally
            t.Stop()
        End Try
        Return seen
    End Function

    ''' <summary>
    ''' Closes a form and lets go of the handlers it left on the library's shared event.
    ''' </summary>
    Public Sub Done(ByVal f As Form)
        f.Close()
        f.Dispose()
        GetType(VBConverterObject).GetField("ConversionEventEvent", BindingFlags.NonPublic Or BindingFlags.Static).SetValue(Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Every control under c, depth first.
    ''' </summary>
    Public Function AllControls(ByVal c As Control) As IEnumerable(Of Control)
        Return c.Controls.Cast(Of Control).SelectMany(Function(x) {x}.Concat(AllControls(x)))
    End Function

    ''' <summary>
    ''' Clicks a link label as the mouse would.
    ''' </summary>
    Public Sub ClickLink(ByVal link As Control)
        GetType(LinkLabel).GetMethod("OnLinkClicked", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(link, {New LinkLabelLinkClickedEventArgs(CType(link, LinkLabel).Links(0))})
    End Sub

    ''' <summary>
    ''' A fresh copy of a project under tests/data, in a folder of its own; returns its .vbproj.
    ''' </summary>
    Public Function CopyOfProject(ByVal name As String) As String
        Dim target As String = Path.Combine(Path.GetTempPath(), "vbtocs-tests", Guid.NewGuid.ToString("N"), name)
        Directory.CreateDirectory(target)
        For Each f As String In Directory.GetFiles(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "data", name))
            File.Copy(f, Path.Combine(target, Path.GetFileName(f)))
        Next
        Return Path.Combine(target, name & ".vbproj")
    End Function

    ''' <summary>
    ''' The main window as Main starts it, after the licence agreement was accepted.
    ''' </summary>
    Public Function ShownMainWindow() As vbtocs.frmMain
        Environment.CurrentDirectory = AppDomain.CurrentDomain.BaseDirectory
        If Not File.Exists(LicenseFileName()) Then File.WriteAllText(LicenseFileName(), vbCrLf)
        Dim main As New vbtocs.frmMain()
        Answering(Sub() main.Show())
        Return main
    End Function

    ''' <summary>
    ''' Pumps messages until done answers True or the seconds run out.
    ''' </summary>
    Public Function WaitFor(ByVal done As Func(Of Boolean), Optional ByVal seconds As Integer = 10) As Boolean
        Dim until As Date = Now.AddSeconds(seconds)
        Do Until done() OrElse Now > until
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
        Return done()
    End Function
End Module
