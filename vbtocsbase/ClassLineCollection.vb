''' <summary>
''' Indexed collection of class lines keyed by upper-cased name, so a name's case does not create
''' separate entries.
''' </summary>
Public Class ClassLineCollection
	Inherits VBConverterIndexedObjectCollection

    Public Sub New()
        MyBase.New()
    End Sub

    Public Overloads Sub Add(ByVal c As ClassLine)
        If Not Item(CType(c.Name, IdentifierToken).Value.ToUpper()) Then
            Add(CType(c.Name, IdentifierToken).Value.ToUpper(), c)
        End If
    End Sub

End Class
