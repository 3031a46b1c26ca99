' Holds a source file's path, the directory derived from it and its text split into lines. The
' fileName constructor reads the file at once, and a read error goes to HandleException, leaving
' Lines as Nothing.
Imports System.IO


Public Class VBFileObject
    Inherits VBConverterObject

    Public Sub New()
		MyBase.New()

	End Sub

	Public Sub New(ByVal fileName As String)

		MyBase.New()

		Me.FileName = fileName

		Try
            ReadFile()

        Catch ex As Exception
			HandleException(ex)
		End Try

	End Sub

    Public Overrides Function ToString() As String

		Return Me.FileName

	End Function

    Private m_FileName As String
    Private m_Lines As ArrayList
    Private m_Directory As String

    Public Property Directory() As String
		Get
			Return m_Directory
		End Get
		Set(ByVal Value As String)
			m_Directory = Value
		End Set
	End Property

	Public Property Lines() As ArrayList
		Get
			Return m_Lines
		End Get
		Set(ByVal Value As ArrayList)
			m_Lines = Value
		End Set
	End Property

	Public Property FileName() As String
		Get
			Return m_FileName
		End Get
		Set(ByVal Value As String)
			' Setting the name always recomputes Directory from it, so the two stay in step.
			m_FileName = Value
			Directory = System.IO.Path.GetDirectoryName(m_FileName)
		End Set
	End Property

    Public Overridable Sub ReadFile()
        Dim fileContents As String()
        Dim sr As New StreamReader(FileName)
        ' Splits only on CR LF pairs, so a file with bare LF endings becomes one entry, and a
        ' trailing CR LF yields a final empty entry.
        fileContents = Split(sr.ReadToEnd, vbCrLf)
        Lines = New ArrayList
        Dim i As String

        For Each i In fileContents
            Lines.Add(i)
        Next

        sr.Close()

    End Sub
    Public Function FileNameWithoutDirectory() As String

        Dim vbFileParts As String()

        ' Takes the text after the last backslash; a name with no backslash is returned whole.
        vbFileParts = Split(FileName, "\")

        FileNameWithoutDirectory = vbFileParts(UBound(vbFileParts))

    End Function

End Class
