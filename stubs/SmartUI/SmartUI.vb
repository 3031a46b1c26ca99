' Stand-in for the Xceed SmartUI library, which can't be had here: only the members that the
' program's forms use, doing their work with plain Windows Forms controls.
Namespace Xceed.SmartUI

    ''' <summary>
    ''' Holds the key the program sets before its forms are built. The stand-in checks nothing.
    ''' </summary>
    Public Class Licenser
        Public Shared LicenseKey As String
    End Class

    Public Class SmartItemClickEventArgs
        Inherits EventArgs
    End Class

    ''' <summary>
    ''' The Items of a status bar, task pane or group. AddRange hands each item to its owner.
    ''' </summary>
    Public Class SmartItemCollection
        Private ReadOnly m_Add As Action(Of Object)

        Friend Sub New(ByVal add As Action(Of Object))
            m_Add = add
        End Sub

        Public Sub AddRange(ByVal items As Object())
            For Each item As Object In items
                m_Add(item)
            Next
        End Sub
    End Class

End Namespace
