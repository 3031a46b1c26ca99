''' <summary>
''' Index of identifier tokens keyed by upper-cased name. Each key maps to a
''' SameNamedIdentifierTokenCollection that holds every token declared with that name.
''' </summary>
Public Class IdentifierIndexedCollection
    Inherits VBConverterIndexedObjectCollection

    Public Overridable Overloads Sub Add(ByVal t As IdentifierToken)
        Dim Key As String
        ' Keys ignore case, escaping brackets and "@", so "[Step]" and "step" both file under
        ' "STEP".
        Key = Replace(Replace(t.Value.ToUpper, "[", ""), "]", "")
        Key = Replace(Key, "@", "")

        Add(Key, t)
    End Sub

    ''' <summary>
    ''' Same-named tokens are collected rather than replaced, so overloads and shadowing definitions
    ''' all stay reachable.
    ''' </summary>
    Protected Overridable Overloads Sub Add(ByVal key As String, ByVal t As IdentifierToken)
        ' "ME" is never stored here, so lookups for it always miss.
        If key.ToUpper = "ME" Then
            Exit Sub 'Me shouldn't be added to our collection since we have various hacks to resolve it.
        End If

        If Not Me.Contains(key) Then
            MyBase.Add(key, New SameNamedIdentifierTokenCollection)
        End If

        CType(Me.Item(key), SameNamedIdentifierTokenCollection).Add(t)
    End Sub

    ' <summary>
    ' This function resolves a term of an identifier to a definition token.
    ' Note that the "this" collection should be the collection of variable
    ' and routine definitions in the current scope in order for this
    ' function to work correctly.
    ' </summary>
    ' <returns>True if a definition was assigned to the term, False otherwise.</returns>
    Default Public ReadOnly Property ResolveTerm(ByVal term As Term, Optional ByVal namespaceString As String = "") As Boolean
        Get
            Dim definitionList As SameNamedIdentifierTokenCollection
            Dim definitionToken As IIdentifierDefinition
            Dim key As String = term.Term.ToUpper()

            ' To avoid reconverting, we pass in the namespace string of the current
            ' scope. If we do have a namespace declaration, the identifier is looked
            ' up prefixed with the name of the namespace, unless the term is the
            ' namespace itself.
            If namespaceString <> "" AndAlso key <> namespaceString.ToUpper Then
                ' For example, namespace "App" and term "Form1" look up "APP.FORM1".
                key = namespaceString.ToUpper & "." & key
            End If

            If Not Me.Contains(key) Then
                Return False  ' Name not found in this collection at all.
            End If

            definitionList = CType(Me.Item(key), SameNamedIdentifierTokenCollection)

            ' Get first definition of this name that can be assigned to the term
            For Each definitionToken In definitionList.Contents
                If term.Token.IsTypeNameToken Then
                    ' we have a qualifier, don't want to return a routine or variable
                    If Not definitionToken.IsRoutineNameToken And Not definitionToken.IsVariableNameToken Then
                        If term.CanAssignDefinition(definitionToken) Then
                            term.Definition = definitionToken
                            Return True
                        End If
                    End If
                ElseIf term.CanAssignDefinition(definitionToken) Then
                    term.Definition = definitionToken
                    Return True
                End If
            Next
            Return False
        End Get
    End Property 'ResolveTerm

    ''' <summary>
    ''' Returns Nothing when the name is unknown, but an empty collection when the name exists and
    ''' no routine line defines it.
    ''' </summary>
    Public ReadOnly Property MethodsNamed(ByVal name As String) As LogicalLineCollection
        Get
            Dim localIdentifierTokens As SameNamedIdentifierTokenCollection
            Dim identifierToken As Token
            Dim methodLine As RoutineLineAbstract
            Dim upperName As String
            upperName = name.ToUpper
            If Not Me.Contains(upperName) Then
                Return Nothing
            End If

            localIdentifierTokens = CType(Me.Item(upperName), SameNamedIdentifierTokenCollection)
            MethodsNamed = New LogicalLineCollection

            ' Collect all routine lines that define this name
            For Each identifierToken In localIdentifierTokens.Contents
                If identifierToken.LogicalLine.IsRoutineLineAbstract Then
                    methodLine = CType(identifierToken.LogicalLine, RoutineLineAbstract)
                    MethodsNamed.Add(methodLine)
                End If
            Next
        End Get
    End Property

    ''' <summary>
    ''' Returns Nothing when the name is unknown or no overridable or must-override routine line
    ''' defines it.
    ''' </summary>
    Public ReadOnly Property OverridableMethodNamed(ByVal name As String) As RoutineLineAbstract
        Get
            Dim localIdentifierTokens As SameNamedIdentifierTokenCollection
            Dim identifierToken As Token
            Dim methodLine As RoutineLineAbstract
            Dim upperName As String
            upperName = name.ToUpper
            If Not Me.Contains(upperName) Then
                Return Nothing
            End If

            localIdentifierTokens = CType(Me.Item(upperName), SameNamedIdentifierTokenCollection)

            ' Get first overridable or must-override routine line that defines this name
            For Each identifierToken In localIdentifierTokens.Contents
                If identifierToken.LogicalLine.IsRoutineLineAbstract Then
                    methodLine = CType(identifierToken.LogicalLine, RoutineLineAbstract)
                    If methodLine.IsOverridable Or methodLine.IsMustOverride Then
                        OverridableMethodNamed = methodLine
                        Exit For
                    End If
                End If
            Next
        End Get
    End Property

End Class 'IdentifierIndexedCollection
