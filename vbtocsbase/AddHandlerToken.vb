Option Explicit On 
Option Strict On

Public Class AddHandlerToken
  Inherits KeywordToken

  ''' <summary>
  ''' Overrides the inherited kind test, so callers can recognise this token without casting or
  ''' checking its type.
  ''' </summary>
  Public Overrides Function IsAddHandlerToken() As Boolean
    Return True
  End Function

  Public Overrides ReadOnly Property Keyword() As String
    Get
      Return "AddHandler"
    End Get
  End Property
End Class
