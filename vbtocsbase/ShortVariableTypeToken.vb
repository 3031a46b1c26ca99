''' <summary>
''' Type token for VB Short; C# short is the same 16-bit signed integer.
''' </summary>
Public Class ShortVariableTypeToken
	Inherits VBVariableTypeToken

    Public Sub New()
        MyBase.New()
    End Sub

#Region "Type Identtification Functions"

    Public Overrides Function IsShortVariableTypeToken() As Boolean
        Return True
    End Function 'IsShortVariableTypeToken

#End Region 'Type Identtification Functions

#Region "Keyword Functions"

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Short"
        End Get
    End Property 'Keyword

#End Region 'Keyword Functions

#Region "ToCSharp Functions"

    Public Overrides ReadOnly Property ToCSharp() As String
        Get
            Return "short" 'is a type alias for System.Int16.
        End Get
    End Property 'ToCSharp

#End Region 'ToCSharp Functions

End Class 'ShortVariableTypeToken
