' Represents an "On Error GoTo label" line and turns it into the opening of a C# try block when
' the routine's layout allows it. Match accepts a four-token line with a label target, and Parse
' stores that target. CanConvertToCSharp makes the decision and is called by both IsSignificant
' and ToCSharp. Each successful call also marks the matched label line. When conversion is
' impossible, the line becomes a C# comment.
Option Explicit On
Imports System
Public Class OnErrorGotoLabelLine
       Inherits OnErrorGotoLine

       Private m_Label As IdentifierReferenceToken

       Public Sub New()
           MyBase.New()
       End Sub

       Public Sub New(ByVal ul As UndefinedLine)
           MyBase.New(ul)
       End Sub

       Public Property Label() As IdentifierReferenceToken
           Get
               Return m_Label
           End Get
           Set(ByVal Value As IdentifierReferenceToken)
               m_Label = Value
           End Set
       End Property
       
       Public Overrides Function IsOnErrorGotoLabelLine() As Boolean
           Return True
       End Function


    Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
           Get
               ' The line must have exactly four logical tokens, and the targets "0" and "-1" are
               ' excluded, so only a label target matches.
               If u.LogicalTokenCount <> 4 Then Return False
               If u.FirstLogicalToken.IsOnToken _
                   And u.SecondLogicalToken.IsErrorToken _
                   And u.ThirdLogicalToken.IsGotoToken _
                   And u.FourthLogicalToken.Value <> "0" _
                   And u.FourthLogicalToken.Value <> "-1" Then
                   Return True
               End If
               Return False
           End Get
       End Property

       Protected Overrides Function [Parse]() As Boolean
           'On Error GoTo Label
           Label = New IdentifierReferenceToken(Me.FourthLogicalToken)
           Return True
       End Function

       Public Overrides ReadOnly Property IsSignificant() As Boolean
           Get
               If CanConvertToCSharp() Then
                   Return True
               End If
               Return False
           End Get
       End Property

       Private Function CanConvertToCSharp() As Boolean
           Dim el As LabelLine
           With ContainingRoutineLine 'with
               '//Can only convert on error label lines if only one in the routine line and the surrounding
               '//label is after the on error label line in the same structure block (e.g., basic level.  .
               Dim ors As ArrayList = .OnErrorGotoLabelLines
               ' With more than one On Error GoTo label line in the routine, the count check fails
               ' for every one of them, so none converts.
               If ors.Count <> 1 Then Return False
               Dim l As LabelLine
               For Each l In .LabelLines
                   '//Assumes that all labels end in ":"
                   If CType(l.Name, IdentifierToken).Value.ToUpper = CType(Me.Label, IdentifierToken).Value.ToUpper & ":" Then
                       el = l
                       Exit For
                   End If
               Next l
           End With 'with
           If IsNothing(el) Then Return False
           If Me.LineNumber > el.LineNumber Then Return False 'On Error cannot be after label
           ' Both lines must share one parent block, so a label nested in a different block from
           ' the On Error line is rejected.
           If Me.Parent IsNot el.Parent Then Return False
           ' Every successful check marks the label line as the On Error target; repeated calls
           ' from IsSignificant and ToCSharp set the same flag again.
           el.TargetOfOnErrorGoto = True
           Return True
       End Function

       Public Overrides ReadOnly Property ToCSharp() As String
           Get
               If CanConvertToCSharp() Then
                   Return "try" & vbCrLf & "{"
               Else
                   Return "//On Error Goto " & Me.Label.ToCSharp & " - Cannot Convert to CSharp"
               End If
           End Get
       End Property
   End Class
