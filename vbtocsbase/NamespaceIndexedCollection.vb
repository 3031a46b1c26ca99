Public Class NamespaceIndexedCollection
	Inherits VBConverterIndexedObjectCollection

	'currently only adds some shell out processing to add to the collection
    Public Sub Add(ByVal nameSpaceName As String)
        ' Adds an entry with no line, and only when the name is absent.
        If Not Me(nameSpaceName) Then
            Me.Add(nameSpaceName, CType(Nothing, NamespaceLine))
        End If
    End Sub
	''' <summary>
	''' Every call appends the line, so one name can gather several declarations.
	''' </summary>
	Public Sub Add(ByVal nameSpaceName As String, ByVal nameSpaceLine As NamespaceLine)
        If Not Me(nameSpaceName) Then
            MyBase.Add(nameSpaceName, New NamespaceLineCollection)
        End If
        CType(Me.Item(nameSpaceName), NamespaceLineCollection).Add(nameSpaceLine)
    End Sub
End Class
