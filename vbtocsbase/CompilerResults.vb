' Wraps a CodeDom compile result for a project. The constructor turns each CodeDom error into a
' CompilerError object through CompilerError.CreateCompilerErrorClass and stores it in
' CompilerErrors. The counting methods and Signature then read that collection, with Signature
' folding the errors' positions and numbers into one value. CompilerErrorFix pairs a CompilerError
' with two strings, and CompilerErrorFixCollection is a collection type for such records.
Imports System.CodeDom.Compiler

Public Class CompilerResults
    Inherits VBConverterObject
    Private m_CompilerResults As System.CodeDom.Compiler.CompilerResults
    Private m_CompilerErrors As CompilerErrorCollection
    Private m_Project As VBProjectFile

    Public Sub New()

    End Sub
    Public Sub New(compilerResults As System.CodeDom.Compiler.CompilerResults, project As VBProjectFile)
        Me.New()
        Me.CodeDomResults = compilerResults
        Me.Project = project

        Dim o As System.CodeDom.Compiler.CompilerError
        ' Errors are added in the order CodeDom lists them, and Signature weights each error by
        ' the order the collection yields it.
        For Each o In CodeDomResults.Errors
            Me.CompilerErrors.Add(CompilerError.CreateCompilerErrorClass(o, project))
        Next
    End Sub

    Public Property Project As VBProjectFile
        Get
            Return m_Project
        End Get
        Set(value As VBProjectFile)
            m_Project = value
        End Set
    End Property

    Public Property CompilerErrors As CompilerErrorCollection
        Get
            ' Created on first use, so the getter never returns Nothing, even after Nothing is
            ' assigned; the constructor relies on this when it adds errors.
            If IsNothing(m_CompilerErrors) Then
                m_CompilerErrors = New CompilerErrorCollection()
            End If
            Return m_CompilerErrors
        End Get
        Set(Value As CompilerErrorCollection)
            m_CompilerErrors = Value
        End Set
    End Property

    Public Property CodeDomResults As System.CodeDom.Compiler.CompilerResults
        Get
            Return m_CompilerResults
        End Get
        Set(Value As System.CodeDom.Compiler.CompilerResults)
            m_CompilerResults = Value
        End Set
    End Property
    Public Function NumberErrors() As Integer
        Return CompilerErrors.NumberErrors
    End Function
    Public Function NumberWarnings() As Integer
        Return CompilerErrors.NumberWarnings
    End Function
    Public Function Signature() As Long
        Dim s As Long = 0
        Dim multiplier As Integer = 1
        For Each e As CompilerError In CompilerErrors.Contents
            s += multiplier * (e.CodeDomError.Column + 2 * e.CodeDomError.Line + 3 * ExtractNumber(e.CodeDomError.ErrorNumber))
            multiplier += 2
        Next
        Return s
    End Function
    ''' <summary>
    ''' Keeps only the digits, so "CS1513" becomes 1513. A string with no digits gives 0.
    ''' </summary>
    Private Function ExtractNumber(s As String) As Integer
        Dim r As String = ""
        For i As Integer = 1 To s.Length
            If IsNumeric(Mid(s, i, 1)) Then
                r &= Mid(s, i, 1)
            End If
        Next
        Return CInt(Val(r))
    End Function
End Class

Public Class CompilerErrorFixCollection
    Inherits VBConverterObjectCollection
    Public Sub New()
        MyBase.new()
    End Sub
End Class
''' <summary>
''' Holds a CompilerError and two strings; CompilerErrorCS1510 reads the CompilerError of the fix
''' returned by LastCompilerErrorFix to learn which error was fixed last.
''' </summary>
Public Class CompilerErrorFix
    Inherits VBConverterObject

    Private m_CompilerError As CompilerError
    Private m_TextBefore As String
    Private m_TextAfter As String

    Public Sub New()
        MyBase.new()
    End Sub
    Public Property CompilerError As CompilerError
        Get
            Return m_CompilerError
        End Get
        Set(Value As CompilerError)
            m_CompilerError = Value
        End Set
    End Property

    Public Property TextBefore As String
        Get
            Return m_TextBefore
        End Get
        Set(Value As String)
            m_TextBefore = Value
        End Set
    End Property

    Public Property TextAfter As String
        Get
            Return m_TextAfter
        End Get
        Set(Value As String)
            m_TextAfter = Value
        End Set
    End Property

End Class
