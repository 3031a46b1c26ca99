''' <summary>
''' Recognises a logical line that starts with RemoveHandler and renders it as a C# event
''' unsubscription. Match tests only the first logical token. ToCSharp reads EventNameTokens and the
''' optional DelegateTokens, both inherited, to build the output.
''' </summary>
Public Class RemoveHandlerLine
    Inherits EventHandlerLine

#Region "Constructors"

    Public Sub New()
        MyBase.New()
    End Sub 'New

    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub 'New

#End Region

	Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
		Get
			' A line with no logical tokens is rejected before its first token is read.
			If u.LogicalTokenCount() = 0 Then Return False

			If u.FirstLogicalToken.IsRemoveHandlerToken() Then
				Return True
			Else
				Return False
			End If
		End Get
	End Property 'Match

#Region "ToCSharp Properties"

	Public Overrides ReadOnly Property ToCSharp() As String
		Get
			Dim eventName As String = EventNameTokens.ToCSharp
			Dim delegateName As String = ""
			If Not IsNothing(DelegateTokens) Then
				delegateName = DelegateTokens.ToCSharp
			End If

			Dim s As String
			' For a plain event name such as Click with delegate OnClick, this gives ClickHandler
			' ClickHandlerToRemove = new ClickHandler(OnClick); then Click -=
			' ClickHandlerToRemove;. A dotted name such as btn.Click gives btn.Click -= OnClick;
			' directly.
			If InStr(eventName, ".") = 0 Then
				s = eventName & "Handler " & eventName & "HandlerToRemove = new " & eventName & "Handler(" & delegateName & ");" & vbCrLf
				s &= eventName & " -= " & eventName & "HandlerToRemove;"
			Else
				s = eventName & " -= " & delegateName & ";"
			End If
			Return s
		End Get
	End Property 'ToCSharp

#End Region 'ToCSharp Properties

End Class
