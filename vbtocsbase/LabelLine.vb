''' <summary>
''' Logical line holding a label, recognised when its first token is an identifier ending in a
''' colon. Match decides whether an undefined line is a label, and Parse wraps that token as a
''' LabelToken in Name. ToCSharp emits the label, adding a no-op statement or a preceding catch
''' block that jumps to it when needed.
''' </summary>
Public Class LabelLine
    Inherits NonAggregateLogicalLine
    Private m_Name As LabelToken


    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

    Public Overrides Function IsLabelLine() As Boolean
        Return True
    End Function

    ''' <summary>
    ''' Parse resets this to False; when it is true, ToCSharp writes a catch block before the label.
    ''' </summary>
    Private m_TargetOfOnErrorGoto As Boolean

    Public Property TargetOfOnErrorGoto() As Boolean
        Get
            Return m_TargetOfOnErrorGoto
        End Get
        Set(ByVal Value As Boolean)
            m_TargetOfOnErrorGoto = Value
        End Set
    End Property

    Public Property [Name]() As LabelToken
        Get
            Return m_Name
        End Get
        Set(ByVal Value As LabelToken)
            m_Name = Value
        End Set
    End Property

    Public Shared ReadOnly Property [Match](ByVal u As UndefinedLine) As Boolean
        Get
            If u.LogicalTokenCount < 1 Then
                Return False
            End If
            If u.FirstLogicalToken.IsIdentifierReferenceToken() Then
                Dim i As IdentifierReferenceToken
                i = u.FirstLogicalToken
                ' The colon is still part of the identifier text at this point, so a token such as
                ' Retry: matches.
                If Right(i.Value, 1) = ":" Then
                    Return True
                End If
            End If
            Return False
        End Get
    End Property

    Protected Overrides Function Parse() As Boolean
        TargetOfOnErrorGoto = False
        ' The label token keeps the whole first token text, including the trailing colon.
        Name = New LabelToken(FirstLogicalToken)
        Return True
    End Function

    Public Overrides ReadOnly Property ToCSharp() As String
        Get
            Dim s As String
            s = Name.ToCSharp
            Dim nextLine As LogicalLine = Me.NextSigificantLine
            'https://connect.microsoft.com/VisualStudio/feedbackdetail/view/368316/label-statement
            If Not IsNothing(nextLine) AndAlso (nextLine.IsAggregateClosureLine OrElse nextLine.IsCatchLine) Then
                ' A C# label has to be followed by a statement, so when the next significant line
                ' closes a block or is a Catch line, a dummy expression statement is added after
                ' the label.
                s += vbCrLf + "1.GetHashCode() ; //nop"
            End If
            If TargetOfOnErrorGoto() Then
                ' Emits a closing brace and a catch block whose goto targets this label, placed
                ' before the label itself. The trailing colon is cut off for the goto, so Retry:
                ' yields goto Retry;.
                s = "}" & vbCrLf & "catch" & vbCrLf & "{" & vbCrLf & "goto " + Left(Name.ToCSharp, Name.ToCSharp.Length - 1) & ";" & vbCrLf & "}" & vbCrLf + vbCrLf + s
            End If
            Return s
        End Get
    End Property

End Class
