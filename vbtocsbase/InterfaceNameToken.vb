''' <summary>
''' InterfaceNameTokenCollection turns a token range into InterfaceReferenceTokens and renders them
''' as a comma-separated C# base list. InheritsLine uses it for interfaces and ImplementsLine uses
''' it for classes. InterfaceNameToken names an interface declaration and counts as a type
''' definition. Its ResolveTerm searches the interface's own identifiers first and then each
''' resolved base interface.
''' </summary>
Public Class InterfaceNameTokenCollection
    Inherits TokenCollection

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal tokenCollection As TokenCollection, ByVal startIndex As Integer, ByVal endIndex As Integer)
        Me.New()

        Dim ct As Token

        For i As Integer = startIndex To endIndex
            ct = CType(tokenCollection.Contents(i), Token)

            ' For now, we ignore the comma and that leaves us with a set of type names. later on when we
            ' do declarations, we will resolve these into interface objects pointing to the interface that is
            ' being implemented by the class
            If Not ct.IsInheritsToken() And Not ct.IsCommaToken() Then
                Me.Add(New InterfaceReferenceToken(ct))
            End If
        Next i
    End Sub

    Public Overrides ReadOnly Property ToCSharp() As String
        Get
            Dim ct As Token

            ToCSharp = ""

            For iContent As Integer = 0 To ContentsCount - 1
                ct = CType(Contents(iContent), Token)
                ' The first entry gets no separator, so [IA, IB] renders as "IA, IB", and an empty
                ' collection renders as "".
                If iContent = 0 Then
                    ToCSharp = ct.ToCSharp
                Else
                    ToCSharp = ToCSharp & ", " & ct.ToCSharp
                End If
            Next iContent
        End Get
    End Property
End Class

Public Class InterfaceNameToken
    Inherits AggregateNameToken

    Public Sub New()
        MyBase.new()
    End Sub

    Public Sub New(ByVal t As Token)
        MyBase.new(t)
    End Sub

    Public Overrides Function IsInterfaceNameToken() As Boolean
        Return True
    End Function

    Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal value As String)
        MyBase.new(logicalLineTokenCollection, logicalLineIndex, value)
    End Sub

    Public Overloads Overrides ReadOnly Property ResolveTerm(ByVal term As Term, Optional ByVal identifier As String = "") As Boolean
        Get
            Dim inheritsName As IdentifierReferenceToken

            ' see if the identifiers in the interface file know about this
            If CType(LogicalLine, AggregateLogicalLine).Identifiers(term) Then
                Return True
            End If

            Dim il As InterfaceLine

            il = CType(LogicalLine, InterfaceLine)

            If Not IsNothing(il.SuperInterfaces) Then
                For Each inheritsName In il.SuperInterfaces.Contents
                    ' Base references that have not been resolved are skipped without error, so
                    ' their members cannot be found here.
                    If Not IsNothing(inheritsName.Definition) Then
                        If inheritsName.Definition(term, identifier) Then Return True
                    End If
                Next inheritsName
            End If

            Return False
        End Get
    End Property

    Public Overloads Overrides Function IsTypeDefinition() As Boolean
        IsTypeDefinition = True
    End Function
End Class
