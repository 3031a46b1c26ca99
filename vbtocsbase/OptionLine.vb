' Abstract base for Option statement lines, which keeps the third token as the line's setting and
' reports the line as not converted.
Option Strict On
Option Explicit On 

Public MustInherit Class OptionLine
    Inherits NonAggregateLogicalLine

    Private m_value As Token

    Public Sub New()
    End Sub

    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

    Public Property Value() As Token
        Get
            Return m_value
        End Get

        Set(ByVal Value As Token)
            m_value = Value
        End Set
    End Property

    Protected Overrides Function Parse() As Boolean
        ' In Option Strict On, for example, the stored value is the On token.
        Me.Value = Me.ThirdLogicalToken
        Return True
    End Function

    ''' <summary>
    ''' Every Option line reports false, whatever its setting.
    ''' </summary>
    Public Overrides ReadOnly Property ShouldConvertToCSharp() As Boolean
        Get
            Return False
        End Get
    End Property
End Class
