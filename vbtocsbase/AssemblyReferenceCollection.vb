''' <summary>
''' Holds assembly references and answers two questions: can any referenced assembly resolve a term,
''' and is a reference with a given name present.
''' </summary>
Public Class AssemblyReferenceCollection
    Inherits VBConverterObjectCollection

    ''' <summary>
    ''' Tries the references in order and stops at the first one whose loaded assembly resolves the
    ''' term. Entries that are Nothing, or whose Assembly is Nothing, are skipped.
    ''' </summary>
    Default Public ReadOnly Property ResolveTerm(ByVal term As Term) As Boolean
        Get
            Dim a As AssemblyReference
            For Each a In Me.Contents
                If Not IsNothing(a) AndAlso Not IsNothing(a.Assembly) Then
                    If a.Assembly.ResolveTerm(term, "") Then
                        Return True
                    End If
                End If
            Next

            Return False
        End Get
    End Property

    Public Function ContainsAssemblyNamed(ByVal name As String) As Boolean

        Dim a As AssemblyReference
        For Each a In Me.Contents
            ' Names match without regard to case or surrounding spaces, so " System " matches
            ' "system".
            If Trim(a.Name.ToUpper) = Trim(name.ToUpper) Then
                Return True
            End If
        Next
        Return False

    End Function

End Class
