''' <summary>
''' Holds definitions that share one name and picks the one a term binds to.
''' </summary>
Public Class SameNamedIdentifierTokenCollection
    Inherits TokenCollection

    Public Sub New()
        MyBase.New()
    End Sub 'New

#Region "Functions"

    Default Public ReadOnly Property ResolveTerm(ByVal term As Term) As Boolean
        Get
            ' For the last term of an identifier reference, the first definition that accepts its
            ' argument count and can be assigned to the term wins. Otherwise the first stored
            ' definition is used, and the result is True either way.
            If term.IsLastTerm AndAlso term.Token.IsIdentifierReferenceToken() Then
                Dim r As IdentifierReferenceToken = CType(term.Token, IdentifierReferenceToken)
                Dim c As Integer = r.NumberOfArguments()
                Dim d As IIdentifierDefinition
                For Each d In Contents
                    If d.Arguments.CompatibleWithCount(c) AndAlso _
                       term.CanAssignDefinition(d) Then
                        term.Definition = d
                        Return True
                    End If
                Next
            End If
            term.Definition = CType(Contents(0), IIdentifierDefinition)
            Return True
        End Get
    End Property
#End Region

End Class
