''' <summary>
''' Indexes each identifier under its upper-cased fully qualified name and, when that differs, also
''' under the name without the module.
''' </summary>
Public Class FullyQualifiedIdentifierIndexedCollection
    Inherits IdentifierIndexedCollection

    Public Overloads Overrides Sub Add(ByVal t As IdentifierToken)
        Dim key As String
        key = t.FullyQualifiedName.ToUpper
        Add(key, t)
        If t.FullyQualifiedNameWithoutModule.ToUpper <> key Then
            Add(t.FullyQualifiedNameWithoutModule.ToUpper, t)
        End If
    End Sub
End Class
