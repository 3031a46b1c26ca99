''' <summary>
''' Plain data holder that pairs VB text and C# text, each with a line number. Each of its four
''' properties only stores and returns its field, so an unset text is Nothing and an unset number is
''' zero.
''' </summary>
Public Class SideBySideLine
  Inherits VBConverterObject

  Public Sub New()
  End Sub

  Private m_VbText As String
  Public Property VbText() As String
    Get
      Return m_VbText
    End Get
    Set(ByVal Value As String)
      m_VbText = Value
    End Set
  End Property

  Private m_CsText As String
  Public Property CsText() As String
    Get
      Return m_CsText
    End Get
    Set(ByVal Value As String)
      m_CsText = Value
    End Set
  End Property

  Private m_VbLineNbr As Integer
  Public Property VbLineNbr() As Integer
    Get
      Return m_VbLineNbr
    End Get
    Set(ByVal Value As Integer)
      m_VbLineNbr = Value
    End Set
  End Property

  Private m_CsLineNbr As Integer
  Public Property CsLineNbr() As Integer
    Get
      Return m_CsLineNbr
    End Get
    Set(ByVal Value As Integer)
      m_CsLineNbr = Value
    End Set
  End Property

End Class
