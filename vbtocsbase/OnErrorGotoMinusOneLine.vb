' Recognizes On Error GoTo -1 by its exact four tokens and emits a C# call that clears the current
' project error in its place.
Option Strict On
Option Explicit On

Public Class OnErrorGotoMinusOneLine
    Inherits OnErrorGotoLine

    Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            If u.LogicalTokenCount <> 4 Then Return False
            If u.FirstLogicalToken.IsOnToken _
            And u.SecondLogicalToken.IsErrorToken _
            And u.ThirdLogicalToken.IsGotoToken _
            And u.FourthLogicalToken.Value = "-1" Then
                Return True
            End If
            Return False
        End Get
    End Property

    Public Sub New()
    End Sub

    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

    Public Overrides ReadOnly Property ToCSharp() As String
        Get
            ' Set before returning, because the emitted statement calls ProjectData from the
            ' Visual Basic compiler-services namespace.
            Me.File.NeedsCompilerServices = True
            Return "ProjectData.ClearProjectError();"
        End Get
    End Property

End Class
