''' <summary>
''' Parses and emits a For Each line as a C# foreach header. Match accepts a line whose second
''' logical token is Each. Parse fills the inherited loop variable and optional type, then the
''' collection expression after In. ToCSharp reads those three values, so Parse must have succeeded
''' before it is used.
''' </summary>
Public Class ForEachLine
    Inherits ForLineAbstract

#Region " declarations "
    ''' <summary>
    ''' Tokens after In that form the enumerated expression; they are set by Parse.
    ''' </summary>
    Private m_Collection As CollectionExpressionTokenCollection
#End Region 'declarations

#Region " methods "
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

    Public Overrides Function IsForEachLine() As Boolean
        Return True
    End Function

    Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean

        Get
            ' Only the second token is checked; ForLine.Match takes the opposite case, so together
            ' they split every For line between the two classes.
            If u.SecondLogicalToken.IsEachToken Then Return True
            Return False
        End Get
    End Property

#End Region 'methods

#Region " properties "
    Public Property Collection() As CollectionExpressionTokenCollection
        Get
            Collection = m_Collection
        End Get
        Set(ByVal Value As CollectionExpressionTokenCollection)
            m_Collection = Value
        End Set
    End Property

#End Region 'properties

#Region " overrides "
    ''' <summary>
    ''' Expects For, Each, variable, an optional As type, In and the collection. In For Each x As
    ''' Integer In items, As is the fourth token and Integer the fifth; For Each x In items is the
    ''' five-token minimum.
    ''' </summary>
    Protected Overrides Function Parse() As Boolean 'For, each, loopcontrolvar, in, collection, {
        Dim inIndex As Integer

        If Me.LogicalTokenCount < 5 Then Return False
        If Me.FourthLogicalToken.IsAsToken() Then
            Me.LoopControlVariable = New IdentifierReferenceToken(Me.ThirdLogicalToken)
            Me.LoopControlVariableType = New TypeNameToken(Me.FifthLogicalToken)
        Else
            Me.LoopControlVariable = New IdentifierReferenceToken(Me.ThirdLogicalToken)
            Me.LoopControlVariableType = Nothing
        End If

        ' The first In token marks where the collection starts, and a line without one is
        ' rejected.
        inIndex = Me(GetType(InToken), 0)
        If inIndex = -1 Then Return False
        ' The collection runs from the token after In through the last logical token on the line.
        Me.Collection = New CollectionExpressionTokenCollection(Me.Tokens, inIndex + 1, Me.LastLogicalToken.LogicalLineIndex)
        Return True
    End Function

    Public Overrides ReadOnly Property ToCSharp() As String
        Get
            Dim result As New System.Text.StringBuilder
            Dim loopTempName As String = "tempLoopVar_"
            Dim bRequiresTempLoopVarAndDef As Boolean = False
            result.Append("foreach (")
            ' With an explicit As type, the variable is declared with that type inside the foreach
            ' itself.
            If Not IsNothing(Me.LoopControlVariableType) Then
                result.Append(Me.LoopControlVariableType.ToCSharp)
                result.Append(" ")
                result.Append(Me.LoopControlVariable.ToCSharp)
            ElseIf Not IsNothing(Me.LoopControlVariable.Definition) Then
                Dim LocalDefinition As VariableConstantNameToken = CType(Me.LoopControlVariable.Definition, VariableConstantNameToken)
                If Not IsNothing(LocalDefinition) Then
                    bRequiresTempLoopVarAndDef = True

                    result.Append(LocalDefinition.Definition.Type.ToCSharp)
                    result.Append(" " & loopTempName)
                    result.Append(Me.LoopControlVariable.ToCSharp)
                End If
            Else
                ' A loop variable that is neither typed nor resolved is declared as object.
                result.Append("object ")
                result.Append(Me.LoopControlVariable.ToCSharp)
            End If

            result.Append(" in ")
            result.Append(Me.Collection.ToCSharp)
            result.Append(")")

            ' The copy into the original variable is written on its own line right after the
            ' header.
            If bRequiresTempLoopVarAndDef Then
                result.Append(vbNewLine)
                result.Append(Me.LoopControlVariable.ToCSharp)
                result.Append(" = ")
                result.Append(loopTempName)
                result.Append(Me.LoopControlVariable.ToCSharp)
                result.Append(";")
            End If
            Return result.ToString
        End Get
    End Property

#End Region 'overrides

End Class 'ForEachLine
