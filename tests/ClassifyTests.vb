Imports vbtocsbase

Public Class ClassifyTests
    Private Function LineTypes(ByVal fileName As String) As String
        Dim project As New VBProjectFile()
        project.RootNamespace = "Sample"
        Dim vbFile As New VBFile(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "data", fileName))
        vbFile.ProjectFile = project
        vbFile.Parse()
        Dim names As New ArrayList
        For Each line As LogicalLine In vbFile.AllLogicalLines.Contents
            names.Add(line.GetType.Name)
        Next
        Return String.Join(",", CType(names.ToArray(GetType(String)), String()))
    End Function

    <Fact>
    Public Sub ClassifiesEachLineOfAModule()
        Assert.Equal("ModuleLine,VariableDeclarationLine,SubLine,IfThenLine,AssignmentLine,EndIfLine,EndSubLine,EndModuleLine,BlankLine", LineTypes("Classify.vb"))
    End Sub
End Class
