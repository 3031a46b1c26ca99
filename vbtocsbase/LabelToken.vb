''' <summary>
''' Defining identifier token for a label, whose Value keeps the trailing colon taken from the
''' source line.
''' </summary>
Public Class LabelToken
    Inherits DefiningIdentifierToken

    Private m_label As LabelToken

    Sub New()
    End Sub

    Sub New(ByVal t As Token)
        MyBase.New(t)
    End Sub

    Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal value As String)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, value)

    End Sub

#Region "Identification"

    Public Overrides Function IsLabelToken() As Boolean
        Return True
    End Function
#End Region

    Protected Overrides Sub RenameIfCSharpReservedWord()
        If IsCSharpReserveWord(Left(Me.Value, Me.Value.Length - 1)) Then
            Me.Value = "@" + Me.Value
        End If
    End Sub
End Class
