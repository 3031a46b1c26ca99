''' <summary>
''' Base for identifier tokens that introduce a name. Depending on the constructor, a new token is
''' escaped with @ when its text is a C# reserved word. It is also registered in the Identifiers
''' collection of the nearest scope that keeps identifiers. SameNameAsEnclosingType and RenameToken
''' let subclasses deal with a member named like its containing type.
''' </summary>
Public MustInherit Class DefiningIdentifierToken
    Inherits IdentifierToken

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal t As Token)
        MyBase.New(t)
        ' Escaping runs before registration, so the registered token already carries any @ prefix.
        RenameIfCSharpReservedWord()
        PopulateSymbolDictionaries()
    End Sub

    Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, _
        ByVal logicalLineIndex As Integer, ByVal value As String)
        ' This constructor registers the token without reserved-word escaping; the string
        ' constructor below does neither.
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, value)
        PopulateSymbolDictionaries()
    End Sub

    Public Sub New(ByVal s As String)
        MyBase.new(s)
    End Sub

    Protected Overridable Sub RenameIfCSharpReservedWord()
        If ModMain.IsCSharpReserveWord(Value) Then
            Value = "@" + Value
        End If
    End Sub


    Public Sub RenameToken()
        LastTerm.RenameTerm()
    End Sub

    Public Function SameNameAsEnclosingType() As Boolean
        If IsNothing(LogicalLine.ContainingTypeLine) Then
            Return False
        End If
        ' The comparison ignores case, e.g. foo matches a containing type named Foo; the result is
        ' False when the line has no containing type.
        If Value.ToUpper = LogicalLine.ContainingTypeLine.Name.Value.ToUpper Then
            Return True
        Else
            Return False
        End If
    End Function

    Private Sub PopulateSymbolDictionaries()
        ' A variable or constant name on an aggregate line is kept by that line itself. Otherwise
        ' the walk starts at the parent and climbs to the first ancestor whose
        ' ShouldContainIdentifiers is True. It falls back to the file's Identifiers when no
        ' ancestor qualifies or the line has no parent.
        If LogicalLine.IsAggregateLogicalLine() And IsVariableConstantNameToken() Then
            CType(LogicalLine, AggregateLogicalLine).Identifiers.Add(Me)
        Else
            If IsNothing(LogicalLine.Parent) Then
                LogicalLine.File.Identifiers.Add(Me)
            Else
                Dim parentLine As AggregateLogicalLine = LogicalLine.Parent
                Do While Not parentLine.ShouldContainIdentifiers
                    parentLine = parentLine.Parent
                    If IsNothing(parentLine) Then
                        Exit Do
                    End If
                Loop
                If IsNothing(parentLine) Then
                    LogicalLine.File.Identifiers.Add(Me)
                Else
                    parentLine.Identifiers.Add(Me)
                End If
            End If
        End If
    End Sub

    Public Overrides Function IsDefiningIdentifierToken() As Boolean
        Return True
    End Function

End Class
