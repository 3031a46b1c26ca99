''' <summary>
''' Module keyword token emitting plain "class"; ModuleLine writes its own "sealed class" header
''' rather than this text.
''' </summary>
Public Class ModuleToken
	Inherits KeywordToken
	
	Public Overrides Function IsModuleToken() As Boolean
        Return True
    End Function

	Public Overrides ReadOnly Property Keyword() As String
		Get
            Return "Module"
		End Get
	End Property
	
	
	Public Overrides ReadOnly Property ToCSharp() As String
		Get            
            Return "class"
		End Get
	End Property
End Class
