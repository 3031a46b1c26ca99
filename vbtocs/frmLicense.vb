' Shows the license text and records acceptance: agreeing writes a file at LicenseFileName(),
' while declining ends the whole application.
Imports System.IO
Imports Microsoft.VisualBasic.ControlChars
Imports vbtocsbase

Public Class frmLicense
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
    ''' End halts the whole program at once rather than just closing this form.
    ''' </summary>
    Private Sub btnDontAgreeNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDontAgree.Click
        End
    End Sub
 
    Private Sub frmLicense_Activated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        ' The relative path resolves against the current directory, and the file reloads on every
        ' activation.
        RichTextBox1.LoadFile("eula.rtf")
        Application.DoEvents()
    End Sub

    Private Sub btnAgree_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAgree.Click
        Dim fs As New StreamWriter(LicenseFileName())

        fs.WriteLine()
        fs.Close()
        Me.Close()
    End Sub
End Class
