''' <summary>
''' Set of namespace names keyed by the name itself. Add skips a name that is already present, so
''' each name is stored once.
''' </summary>
Public Class ImportedNamespaceIndexedCollection
    Inherits VBConverterIndexedObjectCollection

    Public Sub New()
        MyBase.new()
    End Sub

    Public Overloads Sub Add(ByVal nameSpaceName As String)
        If Not Me.Item(nameSpaceName) Then
            Me.Add(nameSpaceName, nameSpaceName)
        End If
    End Sub
End Class
