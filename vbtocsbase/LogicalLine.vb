''' <summary>
''' Abstract base for one parsed statement of a VB file being converted to C#. The UndefinedLine
''' constructor runs the parse: it extracts leading attribute tokens and the comment, calls the
''' overridable Parse, links the line after its predecessor and records any parse error. Lines form
''' a doubly linked chain through NextLogicalLine and PreviousLogicalLine, and a tree through
''' Parent; the Containing and name properties walk that Parent chain outward. ToCSharpComplete
''' assembles the final C# text from the subclass's ToCSharp, the tokens around the logical ones and
''' the brace flags, then post-processes it.
''' </summary>
Public MustInherit Class LogicalLine
    Inherits LineAbstract

    ''' <summary>
    ''' Enclosing aggregate line, or Nothing at top level; every containment and name property walks
    ''' outward from here.
    ''' </summary>
    Private m_Parent As AggregateLogicalLine
    Private m_ParseError As Boolean
    ''' <summary>
    ''' Forward link in the line chain; set by the following line's constructor and changed by the
    ''' AddSubsequent methods.
    ''' </summary>
    Private m_NextLogicalLine As LogicalLine
    Private m_PreviousLogicalLine As LogicalLine
    ''' <summary>
    ''' Left as Nothing when the line has no tokens before its first logical token.
    ''' </summary>
    Private m_Attributes As AttributeTokenCollection
    Private m_Comment As String
    Private m_LineNumber As Integer
    ''' <summary>
    ''' When Nothing, Text is rebuilt from the token values instead of the source text.
    ''' </summary>
    Private m_PhysicalLine As PhysicalLine

    Public Sub New()
    End Sub

    ''' <summary>
    ''' physicalLine must not be Nothing, because its line number is read at once.
    ''' </summary>
    Public Sub New(ByVal vbFile As VBFile, ByVal physicalLine As PhysicalLine)
        MyBase.New(vbFile)
        Me.LineNumber = physicalLine.LineNumber
        Me.PhysicalLine = physicalLine
    End Sub

    ''' <summary>
    ''' After the base stores the tokens, each token's line collection is pointed back at this line,
    ''' so the tokens report this line as their owner.
    ''' </summary>
    Public Sub New(ByVal vbFile As VBFile, ByVal tokens As TokenCollection, ByVal physicalLine As PhysicalLine)
        MyBase.New(vbFile, tokens)
        Me.LineNumber = physicalLine.LineNumber
        Me.PhysicalLine = physicalLine
        Dim t As Token
        For Each t In Me.Tokens.Contents
            t.LogicalLineTokenCollection.Line = Me
        Next t
    End Sub

    ''' <summary>
    ''' For lines built without a physical line: LineNumber stays 0 and Text falls back to joining
    ''' the token values.
    ''' </summary>
    Public Sub New(ByVal vbFile As VBFile, ByVal tokens As TokenCollection, ByVal parent As AggregateLogicalLine, ByVal parseError As Boolean)
        MyBase.New(vbFile, tokens)
        Me.Parent = parent
        Me.ParseError = parseError
    End Sub

    Public Sub New(ByVal ul As UndefinedLine)
        Me.New(ul.File, ul.Tokens, ul.PhysicalLine)
        Me.Parent = ul.Parent
        Me.LineNumber = ul.LineNumber
        Me.PhysicalLine = ul.PhysicalLine
        ' Attributes and Comment are filled before Parse runs, so an overriding Parse can read
        ' them.
        ParseAttributes()
        ParseComment()
        Try
            ' Parse returns True on success, hence the negation. If Parse throws, ParseError keeps
            ' its default False, so only the event below is raised and no ConversionProblem is
            ' added.
            Me.ParseError = Not Parse()
        Catch ex As System.Exception
            HandleException(ex)
            RaiseConversionEvent(ModConversionEventTypes.ConversionEventType.ParseError, Me, , "Parse Error on: " & Text)
        End Try
        ' Only the predecessor's forward link is set here; this line's NextLogicalLine stays
        ' Nothing until the next line is constructed and links itself the same way.
        Me.PreviousLogicalLine = ul.PreviousLogicalLine
        If Not IsNothing(PreviousLogicalLine) Then
            PreviousLogicalLine.NextLogicalLine = Me
        End If
        ' A failed parse is both announced as an event and stored on the project's problem list.
        If Me.ParseError Then
            RaiseConversionEvent(ModConversionEventTypes.ConversionEventType.ParseError, Me, , "Parse Error on: " & Text)
            AddConversionProblem(New ParseError(Me))
        End If
    End Sub

    Public Property PhysicalLine() As PhysicalLine
        Get
            Return Me.m_PhysicalLine
        End Get
        Set(ByVal Value As PhysicalLine)
            Me.m_PhysicalLine = Value
        End Set
    End Property

    ''' <summary>
    ''' Splices a new ExitSelectLine directly after this line, e.g. chain A&lt;-&gt;B becomes
    ''' A&lt;-&gt;X&lt;-&gt;B, and registers it with the parent's LogicalLines relative to this
    ''' line. NextLogicalLine and Parent must both be set, since both are dereferenced.
    ''' </summary>
    Public Sub AddSubsequentExitSelectLine()
        Dim exitLine As New ExitSelectLine
        exitLine.File = Me.File
        exitLine.Parent = Me.Parent
        exitLine.LineNumber = Me.LineNumber
        ' The old successor must be taken before this line's forward link is overwritten on the
        ' next line.
        exitLine.NextLogicalLine = Me.NextLogicalLine
        Me.NextLogicalLine = exitLine
        exitLine.NextLogicalLine.PreviousLogicalLine = exitLine
        Me.Parent.LogicalLines.InsertLine(exitLine, Me)
    End Sub

    ''' <summary>
    ''' Same splice as AddSubsequentExitSelectLine, but the new line is a LabelLine whose Name token
    ''' carries the given label text; it shares this line's number, file and parent.
    ''' </summary>
    Public Sub AddSubsequentLabelLine(ByVal label As String)
        Dim newLabelLine As New LabelLine
        newLabelLine.File = Me.File
        newLabelLine.Parent = Me.Parent
        newLabelLine.LineNumber = Me.LineNumber
        Dim newLabelToken As New LabelToken
        newLabelToken.Value = label
        newLabelLine.Name = newLabelToken
        newLabelLine.NextLogicalLine = Me.NextLogicalLine
        Me.NextLogicalLine = newLabelLine
        newLabelLine.NextLogicalLine.PreviousLogicalLine = newLabelLine
        Me.Parent.LogicalLines.InsertLine(newLabelLine, Me)
    End Sub

    ''' <summary>
    ''' Defaults to False; subclasses that may end a Case block override it.
    ''' </summary>
    Public Overridable Function IsValidCaseBlockTerminationLine() As Boolean
        Return False
    End Function

    Public Sub AddConversionProblem(ByVal conversionProblem As ConversionProblem)
        Me.Project.ConversionProblems.Add(conversionProblem)
    End Sub

    Public Property LineNumber() As Integer
        Get
            Return Me.m_LineNumber
        End Get
        Set(ByVal Value As Integer)
            Me.m_LineNumber = Value
        End Set
    End Property

    Public Property Attributes() As AttributeTokenCollection
        Get
            Return Me.m_Attributes
        End Get
        Set(ByVal Value As AttributeTokenCollection)
            Me.m_Attributes = Value
        End Set
    End Property

    Public Property Comment() As String
        Get
            Return Me.m_Comment
        End Get
        Set(ByVal Value As String)
            Me.m_Comment = Value
        End Set
    End Property

    Public Property NextLogicalLine() As LogicalLine
        Get
            Return Me.m_NextLogicalLine
        End Get
        Set(ByVal Value As LogicalLine)
            Me.m_NextLogicalLine = Value
        End Set
    End Property

    Public Property PreviousLogicalLine() As LogicalLine
        Get
            Return Me.m_PreviousLogicalLine
        End Get
        Set(ByVal Value As LogicalLine)
            Me.m_PreviousLogicalLine = Value
        End Set
    End Property

    ''' <summary>
    ''' Each token is asked to remove itself from identifier-reference tracking.
    ''' </summary>
    Public Sub RemoveFromIdentifierReferenceTokens()
        Dim t As Token
        For Each t In Me.Tokens.Contents
            t.RemoveFromIdentifierReferenceTokens()
        Next t
    End Sub

    ''' <summary>
    ''' Every token before the first logical token counts as an attribute: if the first logical
    ''' token has LogicalLineIndex 2, tokens 0 and 1 are collected. They stay in Tokens but stop
    ''' counting as identifier references.
    ''' </summary>
    Private Sub ParseAttributes()
        Dim attributeTokens As AttributeTokenCollection = New AttributeTokenCollection
        If Not IsNothing(Me.FirstLogicalToken) Then
            Dim i As Integer
            Dim t As Token
            For i = 0 To Me.FirstLogicalToken.LogicalLineIndex - 1
                t = CType(Me.Tokens.Contents(i), Token)
                attributeTokens.Add(t)
                t.RemoveFromIdentifierReferenceTokens()
            Next i
        End If
        If attributeTokens.ContentsCount <> 0 Then
            Me.Attributes = attributeTokens
        End If
    End Sub

    ''' <summary>
    ''' Takes the value of the first comment token only; Comment stays Nothing when there is none.
    ''' </summary>
    Private Sub ParseComment()
        Dim commentTok As CommentToken = Me.CommentToken
        If Not IsNothing(commentTok) Then
            Me.Comment = commentTok.Value
        End If
    End Sub

    ''' <summary>
    ''' The base returns a new collection holding only this line; overrides can add further lines.
    ''' </summary>
    Public Overridable ReadOnly Property AllLogicalLines() As LogicalLineCollection
        Get
            Dim lc As LogicalLineCollection = New LogicalLineCollection
            lc.Add(Me)
            Return lc
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return Text
    End Function

    ''' <summary>
    ''' Base parse always succeeds; a subclass returning False sets ParseError in the UndefinedLine
    ''' constructor.
    ''' </summary>
    Protected Overridable Function Parse() As Boolean
        Return True
    End Function

    ''' <summary>
    ''' This and the token accessors below all delegate to the token collection, which decides which
    ''' tokens count as logical.
    ''' </summary>
    Public ReadOnly Property LogicalTokenCount() As Integer
        Get
            Return Me.Tokens.LogicalTokenCount
        End Get
    End Property

    Public ReadOnly Property FirstToken() As Token
        Get
            Return Me.Tokens.FirstToken
        End Get
    End Property

    Public ReadOnly Property SecondToken() As Token
        Get
            Return Me.Tokens.SecondToken
        End Get
    End Property

    Public ReadOnly Property LastToken() As Token
        Get
            Return Me.Tokens.LastToken
        End Get
    End Property

    Public ReadOnly Property FirstLogicalToken() As Token
        Get
            Return Me.Tokens.FirstLogicalToken
        End Get
    End Property

    Public ReadOnly Property SecondLogicalToken() As Token
        Get
            Return Me.Tokens.SecondLogicalToken
        End Get
    End Property
    Public ReadOnly Property ThirdLogicalToken() As Token
        Get
            Return Me.Tokens.ThirdLogicalToken
        End Get
    End Property

    Public ReadOnly Property FourthLogicalToken() As Token
        Get
            Return Me.Tokens.FourthLogicalToken
        End Get
    End Property

    Public ReadOnly Property FifthLogicalToken() As Token
        Get
            Return Me.Tokens.FifthLogicalToken
        End Get
    End Property

    Public ReadOnly Property SixthLogicalToken() As Token
        Get
            Return Me.Tokens.SixthLogicalToken
        End Get
    End Property

    Public ReadOnly Property LastLogicalToken() As Token
        Get
            Return Me.Tokens.LastLogicalToken
        End Get
    End Property

    ''' <summary>
    ''' As the default property, line(GetType(X)) returns the index of the first token of exactly
    ''' that type, searching from startIndex.
    ''' </summary>
    Default Public ReadOnly Property IndexOfFirstTokenType(ByVal tokenType As System.Type, Optional ByVal startIndex As Integer = 0) As Integer
        Get
            Return Me.Tokens.IndexOfFirstTokenType(tokenType, startIndex)
        End Get
    End Property

    Public ReadOnly Property IndexOfFirstTokenTypeSubclass(ByVal tokenType As System.Type, Optional ByVal startIndex As Integer = 0) As Integer
        Get
            Return Me.Tokens.IndexOfFirstTokenTypeSubclass(tokenType, startIndex)
        End Get
    End Property

    Public ReadOnly Property IndexOfLastTokenType(ByVal tokenType As System.Type) As Integer
        Get
            Return Me.Tokens.IndexOfLastTokenType(tokenType)
        End Get
    End Property

    Public ReadOnly Property IndexOfLastTokenTypeSubclass(ByVal tokenType As System.Type) As Integer
        Get
            Return Me.Tokens.IndexOfLastTokenTypeSubclass(tokenType)
        End Get
    End Property


    ''' <summary>
    ''' Created on first read as a LogicalLineTokenCollection owned by this line, so the getter
    ''' never returns Nothing, even after Nothing is assigned.
    ''' </summary>
    Public Overrides Property Tokens() As LineTokenCollection
        Get
            If IsNothing(Me.m_tokens) Then
                Me.m_tokens = New LogicalLineTokenCollection(Me)
            End If
            Return Me.m_tokens
        End Get
        Set(ByVal Value As LineTokenCollection)
            Me.m_tokens = Value
        End Set
    End Property


    Public Property Parent() As AggregateLogicalLine
        Get
            Return Me.m_Parent
        End Get
        Set(ByVal Value As AggregateLogicalLine)
            Me.m_Parent = Value
        End Set
    End Property

    Public Property ParseError() As Boolean
        Get
            Return Me.m_ParseError
        End Get
        Set(ByVal Value As Boolean)
            Me.m_ParseError = Value
        End Set
    End Property

    ''' <summary>
    ''' Prefers the original source text; otherwise each token value is followed by a space, so
    ''' tokens "Dim" and "x" give "Dim x ".
    ''' </summary>
    Public ReadOnly Property Text() As String
        Get
            If IsNothing(Me.PhysicalLine) Then
                Dim s As String = ""
                Dim t As Token
                For Each t In Me.Tokens.Contents
                    s &= t.Value & " "
                Next t
                Return s
            Else
                Return Me.PhysicalLine.Text
            End If
        End Get
    End Property


    ''' <summary>
    ''' Walks the parents outward and prepends each namespace line's name. With root "App" and the
    ''' line inside Namespace B nested in Namespace A, the walk gives "B", then "A.B", and the
    ''' result is "App.A.B". The line's own name is not included, because the walk starts at Parent.
    ''' </summary>
    Public ReadOnly Property CurrentNamespace() As String
        Get
            Dim name As String = ""
            Dim p As LogicalLine = Me.Parent
            Do Until IsNothing(p)
                If p.IsNamespaceLine Then
                    If name = "" Then
                        name = CType(p, NamespaceLine).Name.Value
                    Else
                        name = CType(p, NamespaceLine).Name.Value & "." & name
                    End If
                End If
                p = p.Parent
            Loop
            If name = "" Then
                Return Me.Project.RootNamespace
            Else
                Return Me.Project.RootNamespace & "." & name
            End If
        End Get
    End Property

    ''' <summary>
    ''' Ordered innermost first, with the root namespace entry always added last.
    ''' </summary>
    Public ReadOnly Property ContainingNamespaces() As ArrayList
        Get
            Dim namespaces As ArrayList = New ArrayList
            Dim p As LogicalLine = Me.Parent
            Do Until IsNothing(p)
                ' Each namespace is keyed by its full name, as NamespaceLine registers it.
                If p.IsNamespaceLine Then
                    namespaces.Add(Me.Namespaces.Item(p.CurrentNamespace & "." & CType(p, NamespaceLine).Name.Value))
                End If
                p = p.Parent
            Loop
            namespaces.Add(Me.Namespaces.Item(Me.Project.RootNamespace))
            Return namespaces
        End Get
    End Property

    ''' <summary>
    ''' Nearest parent first, ending at the top-level line; empty when Parent is Nothing.
    ''' </summary>
    Public ReadOnly Property ContainingLines() As ArrayList
        Get
            Dim lines As ArrayList = New ArrayList
            Dim p As LogicalLine
            p = Me.Parent
            Do Until IsNothing(p)
                lines.Add(p)
                p = p.Parent
            Loop
            Return lines
        End Get
    End Property

    ''' <summary>
    ''' Nearest enclosing type line, or Nothing when no ancestor is one.
    ''' </summary>
    Public ReadOnly Property ContainingTypeLine() As TypeLine
        Get
            Dim p As LogicalLine = Me.Parent
            Do Until IsNothing(p)
                If p.IsTypeLine Then
                    Return CType(p, TypeLine)
                End If
                p = p.Parent
            Loop
            Return Nothing
        End Get
    End Property

    Public ReadOnly Property ContainingModuleLine() As ModuleLine
        Get
            Dim p As LogicalLine = Me.Parent
            Do Until IsNothing(p)
                If p.IsModuleLine Then
                    Return CType(p, ModuleLine)
                End If
                p = p.Parent
            Loop
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' Innermost class first; ContainingClassLine depends on this order.
    ''' </summary>
    Public ReadOnly Property ContainingClassLines() As ArrayList
        Get
            Dim classes As ArrayList = New ArrayList
            Dim p As LogicalLine = Me.Parent
            Do Until IsNothing(p)
                If p.IsClassLine Then
                    classes.Add(p)
                End If
                p = p.Parent
            Loop
            Return classes
        End Get
    End Property

    ''' <summary>
    ''' Looks up the namespace entry keyed by the full CurrentNamespace string.
    ''' </summary>
    Public ReadOnly Property NamespaceDefinition() As NamespaceLineCollection
        Get
            Return CType(Me.Namespaces.Item(Me.CurrentNamespace), NamespaceLineCollection)
        End Get
    End Property

    ''' <summary>
    ''' Unlike CurrentNamespace, starts at this line itself, so the line's own name is included if
    ''' it is a named aggregate. For line X inside named parent P with root R, the result is
    ''' "R.P.X"; with an empty root, no prefix is added.
    ''' </summary>
    Public ReadOnly Property FullyQualifiedName() As String
        Get
            Dim name As String = ""
            Dim p As LogicalLine = Me
            Do Until IsNothing(p)
                If p.IsNamedAggregateLogicalLine Then
                    If name = "" Then
                        name = CType(p, NamedAggregrateLogicalLine).Name.Value
                    Else
                        name = CType(p, NamedAggregrateLogicalLine).Name.Value & "." & name
                    End If
                End If
                p = p.Parent
            Loop
            If Me.Project.RootNamespace <> "" Then
                name = Me.Project.RootNamespace & "." & name
            End If
            Return name
        End Get
    End Property

    ''' <summary>
    ''' ContainingLines is nearest first, so the innermost property line wins.
    ''' </summary>
    Public ReadOnly Property ContainingPropertyLine() As PropertyLine
        Get
            Dim p As LogicalLine
            For Each p In Me.ContainingLines
                If p.IsPropertyLine Then
                    Return CType(p, PropertyLine)
                End If
            Next p
            Return Nothing
        End Get
    End Property

    Public ReadOnly Property ContainingRoutineLine() As RoutineLineAbstract
        Get
            Dim p As LogicalLine
            For Each p In Me.ContainingLines
                If p.IsRoutineLineAbstract Then
                    Return CType(p, RoutineLineAbstract)
                End If
            Next p
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' Returns the first entry, which is the innermost enclosing class, or Nothing when there is
    ''' none.
    ''' </summary>
    Public ReadOnly Property ContainingClassLine() As ClassLine
        Get
            Dim c As ClassLine
            For Each c In Me.ContainingClassLines
                Return CType(c, ClassLine)
            Next c
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' Same walk as FullyQualifiedName, but module names are skipped: X inside module M under root
    ''' R gives "R.X" instead of "R.M.X".
    ''' </summary>
    Public ReadOnly Property FullyQualifiedNameWithoutModule() As String
        Get
            Dim name As String = ""
            Dim p As LogicalLine = Me
            Do Until IsNothing(p)
                If p.IsNamedAggregateLogicalLine And Not p.IsModuleLine Then
                    If name = "" Then
                        name = CType(p, NamedAggregrateLogicalLine).Name.Value
                    Else
                        name = CType(p, NamedAggregrateLogicalLine).Name.Value & "." & name
                    End If
                End If
                p = p.Parent
            Loop
            If Me.Project.RootNamespace <> "" Then
                name = Me.Project.RootNamespace & "." & name
            End If
            Return name
        End Get
    End Property

    Public Overridable ReadOnly Property ShouldConvertToCSharp() As Boolean
        Get
            Return True
        End Get
    End Property


    ''' <summary>
    ''' The base produces no C#; subclasses supply the body that ToCSharpComplete wraps.
    ''' </summary>
    Public Overrides ReadOnly Property ToCSharp() As String
        Get
            Return ""
        End Get
    End Property

    ''' <summary>
    ''' Converts tokens before the first logical token, such as attributes, and joins them with no
    ''' separator; returns "" when the line has no logical token.
    ''' </summary>
    Public ReadOnly Property LeadingTokensToCSharp() As String
        Get
            If Me.Tokens.ContentsCount = 0 Then Return ""
            Dim s As String = ""
            Dim firstLogical As Token = Me.FirstLogicalToken
            Dim i As Integer
            If IsNothing(firstLogical) Then Return ""
            For i = 0 To firstLogical.LogicalLineIndex - 1
                s &= CType(Me.Tokens.Contents(i), Token).ToCSharp
            Next i
            Return s
        End Get
    End Property


    ''' <summary>
    ''' Converts tokens after the last logical token: with 5 tokens and the last logical one at
    ''' index 2, tokens 3 and 4 are appended.
    ''' </summary>
    Public ReadOnly Property TrailingTokensToCSharp() As String
        Get
            If Me.Tokens.ContentsCount = 0 Then Return ""
            Dim s As String = ""
            Dim lastLogical As Token = Me.LastLogicalToken
            Dim i As Integer
            If IsNothing(lastLogical) Then Return ""
            For i = lastLogical.LogicalLineIndex + 1 To Me.Tokens.ContentsCount - 1
                s &= CType(Me.Tokens.Contents(i), Token).ToCSharp
            Next i
            Return s
        End Get
    End Property


    Public Overridable ReadOnly Property IsSignificant() As Boolean
        Get
            Return True
        End Get
    End Property

    Public Overridable ReadOnly Property ShouldHaveBraceAfterLine() As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overridable ReadOnly Property ShouldHaveBraceBeforeLine() As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Skips forward over lines whose IsSignificant is False; returns Nothing if the chain ends
    ''' first.
    ''' </summary>
    Public ReadOnly Property NextSigificantLine() As LogicalLine
        Get
            Dim line As LogicalLine = Me.NextLogicalLine
            Do Until IsNothing(line)
                If Not line.IsSignificant Then
                    line = line.NextLogicalLine
                Else
                    Return line
                End If
            Loop
            Return Nothing
        End Get
    End Property


    ''' <summary>
    ''' Backward counterpart of NextSigificantLine; ends on Nothing when no significant line
    ''' precedes.
    ''' </summary>
    Public ReadOnly Property PreviousSigificantLine() As LogicalLine
        Get
            Dim line As LogicalLine = Me.PreviousLogicalLine
            Do Until IsNothing(line) OrElse line.IsSignificant
                line = line.PreviousLogicalLine
            Loop
            Return line
        End Get
    End Property

    ''' <summary>
    ''' True when any ancestor, not only the direct parent, is an interface line.
    ''' </summary>
    Public ReadOnly Property IsInterfaceMemberLine() As Boolean
        Get
            Dim container As LogicalLine = Me.Parent
            If IsNothing(container) Then
                Return False
            End If
            Do Until container.IsInterfaceLine
                container = container.Parent
                If IsNothing(container) Then
                    Return False
                End If
            Loop
            Return True
        End Get
    End Property

    Public Overridable ReadOnly Property IsStartupObject() As Boolean
        Get
            Return False
        End Get
    End Property

    Public Function ContainingPropertyGetLine() As PropertyGetLine
        Dim l As LogicalLine
        For Each l In Me.ContainingLines
            If l.IsPropertyGetLine Then
                Return CType(l, PropertyGetLine)
            End If
        Next l
        Return Nothing
    End Function

    Public ReadOnly Property ContainingPropertySetLine() As PropertySetLine
        Get
            Dim l As LogicalLine
            For Each l In Me.ContainingLines
                If l.IsPropertySetLine Then
                    Return CType(l, PropertySetLine)
                End If
            Next l
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' Returns the first comment token in token order, or Nothing.
    ''' </summary>
    Public ReadOnly Property CommentToken() As CommentToken
        Get
            Dim t As Token
            For Each t In Me.Tokens.Contents
                If t.IsCommentToken() Then
                    Return CType(t, CommentToken)
                End If
            Next t
            Return Nothing
        End Get
    End Property

    Public Overridable Function Description() As String
        Return Me.File.FileName & " Line " & Me.LineNumber & ": " & Me.Text
    End Function

    ''' <summary>
    ''' Output order is: optional closing brace, leading tokens, first line of ToCSharp, trailing
    ''' tokens, optional opening brace, then the remaining ToCSharp lines. For example, "a" &amp;
    ''' vbCrLf &amp; "b" with a brace after gives "a", "{", "b" on separate lines.
    ''' </summary>
    Public Function ToCSharpComplete() As String
        If Not Me.ShouldConvertToCSharp Then Return ""
        Dim s As System.Text.StringBuilder = New System.Text.StringBuilder
        Dim result As String
        Try
            If Me.ShouldHaveBraceBeforeLine Then
                s.Append("}" & vbCrLf)
            End If
            s.Append(Me.LeadingTokensToCSharp)
            ' Split always returns at least one element, so csharp(0) exists even when ToCSharp is
            ' "".
            Dim csharp() As String = Split(Me.ToCSharp, vbCrLf)
            s.Append(csharp(0))
            Dim trailing As String = Me.TrailingTokensToCSharp
            If trailing.Length > 0 Then
                s.Append(" " & trailing)
            End If
            If Me.ShouldHaveBraceAfterLine Then
                s.Append(vbCrLf & "{")
            End If
            Dim i As Integer
            For i = 1 To UBound(csharp)
                s.Append(vbCrLf & csharp(i))
            Next i
            result = s.ToString
            ' Post-processing runs only on success; the catch path returns the partial text built
            ' so far, unprocessed.
            result = RemoveRedundantParenthesis(result)
            result = CheapFixesToCSharp(result)
            Return result
        Catch ex As System.Exception
            HandleException(ex)
            RaiseConversionEvent(ModConversionEventTypes.ConversionEventType.ErrorConvertingToCSharp, Me, , "Error Converting to C#: " & Text)
            Return s.ToString
        End Try
    End Function

    ''' <summary>
    ''' Rewrites the designer's container field declaration, and turns a Nothing result from
    ''' CSharpReplace into "".
    ''' </summary>
    Private Function CheapFixesToCSharp(ByVal s As String) As String
        s = CSharpReplace(s, "System.ComponentModel.IContainer components;", "System.ComponentModel.Container components = null;")
        If IsNothing(s) Then
            s = ""
        End If
        Return s
    End Function

    ''' <summary>
    ''' Scans every target line of the file and keeps those whose LogicalLine is this very instance,
    ''' compared by reference.
    ''' </summary>
    Public Function TargetLines() As TargetLineCollection
        Dim tc As TargetLineCollection = New TargetLineCollection
        Dim t As TargetLine
        Dim l As LogicalLine
        For Each t In Me.File.TargetLines.Contents
            l = t.LogicalLine
            If Not IsNothing(l) Then
                If l Is Me Then
                    tc.Add(t)
                End If
            End If
        Next t
        Return tc
    End Function


    ''' <summary>
    ''' Collects the tokens flagged as identifier references, in their order on the line.
    ''' </summary>
    Public Function IdentifierReferenceTokens() As TokenCollection
        Dim result As TokenCollection = New TokenCollection
        Dim t As Token
        For Each t In Me.Tokens.Contents
            If t.IsIdentifierReferenceToken Then
                result.Add(t)
            End If
        Next t
        Return result
    End Function
End Class
