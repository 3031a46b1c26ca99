' Converts a property's Get line to C#, reading everything except its own kind from the enclosing
' PropertyLine. When that property converts to a C# property, the line becomes an accessor opening
' get{. Otherwise the getter is written as the header of an ordinary method that carries the
' property's modifiers, type, name and arguments.
Imports System.Text


Public Class PropertyGetLine
    Inherits PropertyGetOrSetLine

#Region "Constructors"
    Public Sub New()
    End Sub
    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub
#End Region

#Region "Factory Members"
    Public Overrides Function IsPropertyGetLine() As Boolean
        Return True
    End Function


    ''' <summary>
    '''True if the UndefinedLine contains the required Tokens to make this class.
    ''' </summary>
    Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            If u.LogicalTokenCount < 1 Then Return False
            ' Matches on the first token alone, so any line that starts with Get qualifies.
            If u.FirstLogicalToken.IsGetToken() Then Return True
            Return False
        End Get
    End Property
#End Region


    ''' <summary>
    ''' False because ToCSharp already ends its output with the opening brace.
    ''' </summary>
    Public Overrides ReadOnly Property ShouldHaveBraceAfterLine() As Boolean
        Get
            Return False
        End Get
    End Property


    Private m_GenerateReturnVariable As Boolean
    ''' <summary>
    ''' When True and the property has a type, ToCSharp declares a local named returnValue right
    ''' after get{.
    ''' </summary>
    Public Property GenerateReturnVariable() As Boolean
        Get
            Return Me.m_GenerateReturnVariable
        End Get
        Set(ByVal Value As Boolean)
            Me.m_GenerateReturnVariable = Value
        End Set
    End Property

#Region "Code Generation"
    Public Overrides ReadOnly Property ToCSharp() As String
        Get


            Dim ArgumentString As String
            Dim Result As StringBuilder
            Dim PL As PropertyLine

            PL = Me.ContainingPropertyLine

            ' Computed for both branches but used only by the method form.
            ArgumentString = PL.Arguments.ToCSharp

            Result = New StringBuilder

            If PL.ShouldConvertToCSharp Then
                Result.Append("get")
                Result.Append("{")
                If Me.GenerateReturnVariable Then
                    If Me.GenerateReturnVariable And Not IsNothing(PL.Type) Then
                        Result.Append(vbCrLf & PL.Type.ToCSharp() & " " & "returnValue;")
                    End If
                End If
            Else 'handle default case:
                ' Called before Modifiers is read so that a property in a module comes out with
                ' static.
                PL.ForceSharedIfInModule()
                Result.Append(PL.Modifiers.ToCSharp)
                Result.Append(" ")
                Result.Append(PL.Type.ToCSharp())
                If Not IsNothing(PL.ArrayDefinition) Then Result.Append(PL.ArrayDefinition.ToCSharp())
                Result.Append(" ")
                Result.Append(PL.Name.ToCSharp())
                Result.Append("(")
                Result.Append(ArgumentString)
                Result.Append(")")
                Result.Append("{")
                Result.Replace("  ", " ") 'fix doubled spaces when Shared is not provided
            End If


            Return Result.ToString
        End Get
    End Property

#End Region

End Class
