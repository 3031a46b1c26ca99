''' <summary>
''' Parses ReDim and ReDim Preserve statements into the array's name, its new bounds and the
''' Preserve flag, and writes the C# assignment. Without Preserve it assigns a new array. With
''' Preserve it assigns a cast Utils.CopyArray call that copies the old contents into a new array of
''' the new size.
''' </summary>
Public Class ReDimLine
    Inherits NonAggregateLogicalLine

#Region "Constructors"
    Public Sub New()
    End Sub

    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub
#End Region

#Region "Factory Members"
    Private m_Name As IdentifierReferenceToken
    Public Property Name() As IdentifierReferenceToken
        Get
            Return Me.m_Name
        End Get
        Set(ByVal Value As IdentifierReferenceToken)
            Me.m_Name = Value
        End Set
    End Property


    Private m_ArrayDefinition As ArrayDefinitionTokenCollection
    Public Property ArrayDefinition() As ArrayDefinitionTokenCollection
        Get
            Return Me.m_ArrayDefinition

        End Get
        Set(ByVal Value As ArrayDefinitionTokenCollection)
            Me.m_ArrayDefinition = Value

        End Set
    End Property

    Private m_PreserveSpecified As Boolean
    Public Property PreserveSpecified() As Boolean
        Get
            Return Me.m_PreserveSpecified

        End Get
        Set(ByVal Value As Boolean)
            Me.m_PreserveSpecified = Value
        End Set
    End Property


    ''' <summary>
    '''True if the UndefinedLine contains the required Tokens to make this class.
    ''' </summary>
    Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            If u.LogicalTokenCount = 0 Then Return False
            If u.FirstLogicalToken.IsReDimToken() Then Return True
            Return False
        End Get
    End Property
#End Region


    Protected Overrides Function Parse() As Boolean
        Dim StartIndex As Integer
        Dim NewFirstToken As Token
        Dim EndIndex As Integer

        ' The array name follows Preserve if it is present, otherwise it follows ReDim itself.
        If Me.TokenCount > 1 Then
            If Me.SecondLogicalToken.IsPreserveToken Then
                Me.PreserveSpecified = True
                ' The Preserve output calls Utils.CopyArray, so the file is marked as needing the
                ' Visual Basic compiler services.
                File.NeedsCompilerServices = True
                NewFirstToken = Me.SecondLogicalToken
            Else
                Me.PreserveSpecified = False
                NewFirstToken = Me.FirstLogicalToken
            End If
        End If

        ' A line of one token never sets NewFirstToken, so the parse fails here.
        If IsNothing(NewFirstToken) Then Return False
        NewFirstToken = NewFirstToken.NextLogicalToken
        If IsNothing(NewFirstToken) Then Return False

        ' The token after ReDim or Preserve is taken as the array name.
        Me.Name = NewFirstToken

        StartIndex = NewFirstToken.LogicalLineIndex + 1
        EndIndex = Me.LastLogicalToken.LogicalLineIndex
        ' Everything from after the name to the line's last token, the bounds in parentheses,
        ' forms the array definition.
        Me.ArrayDefinition = New ArrayDefinitionTokenCollection(Me.Tokens, StartIndex, EndIndex)

        Return True
    End Function


#Region "Code Generation"
    Public Overrides ReadOnly Property ToCSharp() As String
        Get
            Dim Result As String
            Dim ArrayType As String


            ' Without a known definition, the element type falls back to object.
            If IsNothing(Me.Name.Definition) Then
                ArrayType = "object"
            Else
                ArrayType = Me.Name.Definition.Type.ToCSharp()

            End If

            If Me.PreserveSpecified Then
                ' For ReDim Preserve a(10), the output has the shape a = (T<bounds>)
                ' Utils.CopyArray((Array) a, new T<initial bounds>); where T is the declared type.
                Result = Me.Name.ToCSharp & " = (" & ArrayType & Me.ArrayDefinition.ToCSharp & ") " & "Utils.CopyArray((Array) " & Me.Name.ToCSharp & ", new " & ArrayType & Me.ArrayDefinition.InitialValueArrayDefinition() & ");"
            Else
                Result = Me.Name.ToCSharp & " = new " & ArrayType & Me.ArrayDefinition.InitialValueArrayDefinition() & ";"
            End If

            Return Result


        End Get
    End Property
#End Region


End Class
