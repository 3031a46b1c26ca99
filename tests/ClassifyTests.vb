Imports vbtocsbase

''' <summary>
''' Each test parses a file from the test data folder on its own, without converting it, and checks
''' the kind of logical line the parser gives each line.
''' </summary>
Public Class ClassifyTests
    ''' <summary>
    ''' Returns the type names of all logical lines in file order, joined by commas. The path is
    ''' built under the base directory's data folder, and ParamArray lets a subfolder be given in
    ''' parts: ("Sample", "Shape.vb") reads data\Sample\Shape.vb.
    ''' </summary>
    Private Function LineTypes(ByVal ParamArray fileName As String()) As String
        Dim project As New VBProjectFile()
        project.RootNamespace = "Sample"
        Dim vbFile As New VBFile(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, Path.Combine("data", Path.Combine(fileName))))
        ' The project with root namespace Sample is attached before Parse is called.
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

    <Fact>
    Public Sub ClassifiesTheBlocksOfAClass()
        Assert.Equal("ClassLine,VariableDeclarationLine,VariableDeclarationLine,BlankLine,EventLine,BlankLine,SubLine,AssignmentLine,AssignmentLine,EndSubLine,BlankLine," &
                     "PropertyLine,PropertyGetLine,ReturnLine,EndGetLine,PropertySetLine,IfThenLine,AssignmentLine,ElseLine,AssignmentLine,EndIfLine,RaiseEventLine,EndSetLine,EndPropertyLine,BlankLine," &
                     "FunctionLine,TryLine,ReturnLine,CatchLine,ReturnLine,EndTryLine,EndFunctionLine,BlankLine,EndClassLine,BlankLine", LineTypes("Sample", "Shape.vb"))
    End Sub

    <Fact>
    Public Sub ALineThatFitsNoStatementStaysUndefinedAndIsReported()
        Dim reported As New List(Of Object)
        ' Keeps only CannotClassifyLine events, and from each it keeps the first object argument,
        ' which the last assertion reads as the line.
        Dim handler As VBConverterObject.ConversionEventEventHandler = Sub(t, o1, o2, msg)
                                                                          If t = ConversionEventType.CannotClassifyLine Then reported.Add(o1)
                                                                      End Sub
        ' The event is reached through the class name, so the handler is shared by every test.
        ' Removing it in Finally stops it from collecting in later tests, even when the assertion
        ' inside fails.
        AddHandler VBConverterObject.ConversionEvent, handler
        Try
            Assert.Equal("ModuleLine,SubLine,UndefinedLine,EndSubLine,EndModuleLine,BlankLine", LineTypes("Unclassified.vb"))
        Finally
            RemoveHandler VBConverterObject.ConversionEvent, handler
        End Try
        ' Single fails unless exactly one line was reported. The text is compared with its leading
        ' spaces, so the line must be reported as it stands in the file.
        Assert.Equal("        End Frobnicate", CType(reported.Single(), LogicalLine).Text)
    End Sub
End Class
