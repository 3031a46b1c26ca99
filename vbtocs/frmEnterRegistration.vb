' Unlocks the program from a typed registration code while a lock picture drifts back and forth
' across the form. OK checks the code with a KeyGenerator; on success it writes the trimmed code
' to the registration file, clears the shared IsTrialVersion flag and closes. Cancel only stops
' the animation and closes.
Imports System.IO
Imports Microsoft.VisualBasic.ControlChars
Imports vbtocsbase

Public Class frmEnterRegistration
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

#End Region
    ''' <summary>
    ''' Step in pixels per tick, whose sign gives the lock picture's direction.
    ''' </summary>
    Private hInterval As Integer = 1
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' Reverses near either edge, so the picture bounces between about 10 pixels from the left
        ' and 40 from the right; on a 300-wide form it turns back once Left passes 260.
        If picLock.Left > (Me.Width - 40) Then hInterval = -1
        If picLock.Left < 10 Then hInterval = 1
        picLock.Left += hInterval
    End Sub
 
    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        Dim gp As New KeyGenerator
        Dim ustring As String
        Dim fs As StreamWriter
        ustring = Trim(txtCode.Text)
        If ustring.Length = 0 Then
            MsgBox("You Must Enter a Registration Code", MsgBoxStyle.OkOnly, "Missing Code")
        ElseIf gp.CheckKey(txtCode.Text) Then

            ' Opening the StreamWriter on this path overwrites any earlier file, leaving only the
            ' trimmed key.
            fs = New StreamWriter(RegistrationFileName())
            fs.Write(Trim(txtCode.Text))
            fs.Close()
            MsgBox("Program Successfully Unlocked", MsgBoxStyle.OkOnly, "Unlocked Sucessfully")
            IsTrialVersion = False
            Timer1.Enabled = False
            Me.Close()
        Else
            MsgBox("Invalid Key Entered", MsgBoxStyle.Exclamation, "Invalid Key")
        End If
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Timer1.Enabled = False
        Me.Close()
    End Sub

    Private Sub llGetRegistrationCode_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llGetRegistrationCode.LinkClicked
        Try
            System.Diagnostics.Process.Start("http://www.lornerex.com/buy.htm")
        Catch ex As Exception
            MsgBox("Error Opening Website http://www.lornerex.com/buy.htm", MsgBoxStyle.Exclamation, "Error Opening Website")
        End Try
    End Sub
End Class
