''' <summary>
''' For a CS0219 variable, comments out the assignment lines that store into it. It then lets the
''' inherited CompilerErrorCommentOutLine logic deal with the declaration line itself.
''' </summary>
Public Class CompilerErrorCS0219
    Inherits vbtocsbase.CompilerErrorCommentOutLine

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As vbtocsbase.VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Protected Overrides Function FixLine() As String
        Dim declLine As LogicalLine
        Dim varLine As VariableDeclarationLine

        declLine = Me.TargetLine.LogicalLine
        ' Only a declaration line is searched. Its definitions are matched to the error's name by
        ' their C# spelling, and every reference of each match is examined.
        If declLine.IsVariableDeclarationLine Then
            varLine = declLine
            Dim vbVar As VariableDefinition
            For Each vbVar In varLine.Definitions.Contents
                If CType(vbVar.Name, IdentifierToken).ToCSharp = VarName() Then
                    Dim refTerm As Term
                    For Each refTerm In vbVar.Name.References.Contents
                        If refTerm.Token.LogicalLine.IsAssignmentLine Then
                            Dim assignLine As AssignmentLine
                            Dim firstToken As Token

                            assignLine = refTerm.Token.LogicalLine
                            firstToken = assignLine.LeftSideTokens.Contents(0)
                            ' Only a plain single-token left side that equals the name qualifies.
                            ' A left side with more tokens, such as an indexed or member store, is
                            ' left alone.
                            If assignLine.LeftSideTokens.ContentsCount = 1 And firstToken.ToCSharp = VarName() Then
                                Dim targLines As TargetLineCollection
                                targLines = assignLine.TargetLines
                                ' An assignment that produced more than one target line is
                                ' skipped. Only a line that holds the whole statement gets the
                                ' "//" prefix.
                                If targLines.ContentsCount = 1 Then
                                    Dim targLine As TargetLine
                                    targLine = targLines(0)
                                    targLine.Text = "//" & targLine.Text
                                End If
                            End If
                        End If
                    Next
                End If
            Next
        End If

        Return MyBase.FixLine()
    End Function

    Private Function VarName() As String
        Return ErrorTextWord(2)
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "CS0219"
    End Function
End Class
