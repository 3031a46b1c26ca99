' Holds the shared character constants and text-scanning helpers that turn Visual Basic source
' text into C# text, and checks a stored registration key at startup. The scanning helpers walk a
' string once, left to right or right to left. They track parenthesis depth and, in the
' C#-oriented ones, whether the scan is inside a double-quoted literal. They return a length, a
' 1-based position or a rewritten string. The XML helpers search a node tree recursively by name.
' Nearly every routine catches its own exceptions, hands them to HandleException and then returns
' a neutral value such as False, 0, "", "null" or its input, so callers get a value instead of an
' exception.
Option Strict On
Option Explicit On 

Imports System.IO

Public Module ModMain

    Public Const TEMP_VB_FILE_NAME As String = "__Temp_VB_File.vb"

    Public Const MULTIPLICATION As Char = "*"c
    Public Const DIVISION As Char = "/"c
    Public Const ADDITION As Char = "+"c
    Public Const SUBTRACTION As Char = "-"c
    Public Const EQUALS_INDICATOR As Char = "="c
    Public Const CONCATENATION As Char = "&"c
    ''' <summary>
    ''' The same colon character as LINE_SPLIT, but typed as String instead of Char.
    ''' </summary>
    Public Const END_OF_LABEL_INDICATOR As String = ":"
    Public Const LINE_CONTINUATION As Char = "_"c
    Public Const LINE_SPLIT As Char = ":"c
    Public Const COMMA As Char = ","c
    Public Const DOUBLE_QUOTE As Char = """"c
    Public Const SINGLE_QUOTE As Char = "'"c
    Public Const LEFT_PAREN As Char = "("c
    Public Const RIGHT_PAREN As Char = ")"c
    Public Const SPACE As Char = " "c
    ''' <summary>
    ''' These two-character prefixes must be Strings rather than Chars, and their leading ampersand
    ''' is the same character as CONCATENATION.
    ''' </summary>
    Public Const HEX_CONSTANT_INDICATOR As String = "&H"
    Public Const OCTAL_CONSTANT_INDICATOR As String = "&O"
    Public Const DATE_CONSTANT_INDICATOR As Char = "#"c
    ''' <summary>
    ''' The Visual Basic suffix that marks a Char literal, as in "x"c, kept in upper case.
    ''' </summary>
    Public Const CHAR_CONSTANT_INDICATOR As String = "C"

    Public Const ARRAY_START_INDICATOR As Char = "{"c
    Public Const ARRAY_END_INDICATOR As Char = "}"c
    ''' <summary>
    ''' ATTRIBUTE_START_INDICATOR and ATTRIBUTE_END_INDICATOR are the same characters as LESS_THAN
    ''' and GREATER_THAN, but typed as Char where those are String.
    ''' </summary>
    Public Const ATTRIBUTE_START_INDICATOR As Char = "<"c
    Public Const ATTRIBUTE_END_INDICATOR As Char = ">"c
    Public Const LESS_THAN As String = "<"
    Public Const GREATER_THAN As String = ">"

    Public Const Rename_Suffix As String = "_Renamed"
    Public Const FunctionReturnVariable As String = "returnValue"
    ''' <summary>
    ''' The same -1 that FindMatchingRightParen returns when it finds no match.
    ''' </summary>
    Public Const TOKEN_NOT_FOUND As Integer = -1

    Public ProgramVersion As String = "1.1.0049"
    ''' <summary>
    ''' Starts as False and is overwritten by DetermineIfTrialVersion. If that routine fails before
    ''' it assigns, the earlier value stays.
    ''' </summary>
    Public IsTrialVersion As Boolean = False
    Public TrialLines As Integer = 750
    Public LicenseAgreedTo As Boolean = False

    ''' <summary>
    ''' Uses the Windows Forms per-user local application data folder and adds a trailing backslash,
    ''' so that callers can append a bare file name directly.
    ''' </summary>
    Function ApplicationDataPath() As String
        Return Application.LocalUserAppDataPath & "\"
    End Function

    ''' <summary>
    ''' Both data files sit directly in that folder. DetermineIfTrialVersion reads only the
    ''' registration file.
    ''' </summary>
    Function RegistrationFileName() As String
        Return ApplicationDataPath() & "__l.dat"
    End Function

    Function LicenseFileName() As String
        Return ApplicationDataPath() & "__n.dat"
    End Function

    ''' <summary>
    ''' The result is the full version only when the registration file exists and its content passes
    ''' KeyGenerator.CheckKey. A missing file or a failed check both mean trial. An exception while
    ''' reading goes to HandleException and leaves IsTrialVersion unchanged.
    ''' </summary>
    Sub DetermineIfTrialVersion()
        Try
            If Not File.Exists(RegistrationFileName()) Then
                IsTrialVersion = True
            Else
                Dim theKey As String
                Dim sr As New StreamReader(RegistrationFileName())
                ' The whole file content, including any trailing line break, is passed unchanged
                ' as the key.
                theKey = sr.ReadToEnd()
                sr.Close()
                Dim kg As New KeyGenerator
                If kg.CheckKey(theKey) Then
                    IsTrialVersion = False
                Else
                    IsTrialVersion = True
                End If
            End If
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' A parameterized read-only property used like a function. For example, Max(3, 7) gives 7. On
    ''' a tie, num2 is returned, which is the same value.
    ''' </summary>
    ReadOnly Property Max(ByVal num1 As Integer, ByVal num2 As Integer) As Integer
        Get
            If (num1 > num2) Then
                Return num1
            Else
                Return num2
            End If
        End Get
    End Property

    ''' <summary>
    ''' Accepts only a one-character string "0" to "9". It builds on IsOctalDigit and adds 8 and 9,
    ''' and IsHexDigit builds on this in turn. Empty or longer strings give False.
    ''' </summary>
    Function IsDigit(ByVal c As String) As Boolean
        If IsOctalDigit(c) = True Then
            Return True
        End If

        Select Case c
            Case "8"
                Return True
            Case "9"
                Return True
        End Select

        Return False

    End Function

    ''' <summary>
    ''' Only upper-case letters A to F count, so "a" gives False. Callers must upper-case the text
    ''' before testing it.
    ''' </summary>
    Function IsHexDigit(ByVal c As String) As Boolean
        If IsDigit(c) = True Then
            Return True
        End If

        Select Case c
            Case "A"
                Return True
            Case "B"
                Return True
            Case "C"
                Return True
            Case "D"
                Return True
            Case "E"
                Return True
            Case "F"
                Return True
        End Select

        Return False

    End Function

    ''' <summary>
    ''' An exact match against the single characters 0 to 7. Anything else, including "07" or "",
    ''' gives False.
    ''' </summary>
    Function IsOctalDigit(ByVal c As String) As Boolean
        Select Case c
            Case "0"
                Return True
            Case "1"
                Return True
            Case "2"
                Return True
            Case "3"
                Return True
            Case "4"
                Return True
            Case "5"
                Return True
            Case "6"
                Return True
            Case "7"
                Return True
        End Select

        Return False

    End Function

    ''' <summary>
    ''' Looks only at the very first character, so " -5", with a leading space, gives False. A
    ''' Nothing argument makes s.Length throw, which lands in the handler and also gives False.
    ''' </summary>
    Function HasLeadingSign(ByVal s As String) As Boolean
        Try
            If s.Length = 0 Then
                Return False
            End If

            Select Case Left(s, 1)
                Case "-", "+"
                    Return True
                Case Else
                    Return False
            End Select
        Catch ex As Exception
            HandleException(ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Walks depth-first and collects, as strings, the value of every attribute named attributeName
    ''' on every node named nodeName at any depth. A node's own matches come before those of its
    ''' children, and children are visited in document order. Names are compared exactly, so case
    ''' matters.
    ''' </summary>
    Function XmlAttributesNamed(ByVal node As Xml.XmlNode, ByVal nodeName As String, ByVal attributeName As String) As ArrayList
        Dim nodes As New ArrayList

        Try
            Dim i As Integer

            ' if we have the right node name, then go through its attribute list (if any)...

            If node.Name = nodeName AndAlso Not node.Attributes Is Nothing AndAlso node.Attributes.Count > 0 Then
                For i = 0 To node.Attributes.Count - 1
                    Dim attribute As Xml.XmlAttribute = CType(node.Attributes.Item(i), Xml.XmlAttribute)

                    ' if the attribute name is correct, add the value of the into the return array

                    If attribute.Name = attributeName Then
                        nodes.Add(attribute.Value)
                    End If
                Next
            End If

            ' now if this node has children, check each child node's attributes

            If node.HasChildNodes Then
                For i = 0 To node.ChildNodes.Count - 1
                    ' get a list of attributes with the proper name from the i-th child of this node
                    Dim nodeList As ArrayList = XmlAttributesNamed(node.ChildNodes.Item(i), nodeName, attributeName)

                    ' go through the list and add each entry to our return list
                    Dim entry As String
                    For Each entry In nodeList
                        nodes.Add(entry)
                    Next
                Next
            End If

            Return nodes
        Catch ex As Exception
            HandleException(ex)
            Return nodes
        End Try
    End Function

    ''' <summary>
    ''' Searches pre-order and returns the first node whose name equals nodeName. The node itself is
    ''' tested before its children, so a match hides any same-named descendants. It returns Nothing
    ''' when there is no match, and also when node is Nothing, because the exception is caught.
    ''' </summary>
    Function XmlNodeNamed(ByVal node As Xml.XmlNode, ByVal nodeName As String) As Xml.XmlNode
        Dim i As Integer

        Try
            ' first, if this node is the one we've been looking for, return it!

            If node.Name = nodeName Then
                Return node
            End If

            ' ok if we are here, the node we want is not this node.
            ' look through all the children of this node and have them check as well

            If node.HasChildNodes Then
                For i = 0 To node.ChildNodes.Count - 1
                    ' Stops at the first child subtree that yields a match, so later siblings are
                    ' never searched.
                    Dim foundNode As Xml.XmlNode = XmlNodeNamed(node.ChildNodes.Item(i), nodeName)
                    If Not IsNothing(foundNode) Then
                        Return foundNode
                    End If
                Next
            End If

            ' if we are here. This node does not have a child that is the node we are looking for. Return NOTHING

            Return Nothing
        Catch ex As Exception
            HandleException(ex)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Looks only below the direct children of node, never at node itself. Each child subtree
    ''' contributes at most one match through XmlNodeNamed. For example, if the first child holds
    ''' two matching descendants, only the first of them is returned.
    ''' </summary>
    Function XmlNodesNamed(ByVal node As Xml.XmlNode, ByVal nodeName As String) As ArrayList
        Dim tempNodes As New ArrayList

        Try
            ' A Nothing node gives an empty list rather than a trip through the handler.
            If IsNothing(node) Then
                Return tempNodes
            End If

            Dim i As Integer
            If node.HasChildNodes Then
                For i = 0 To node.ChildNodes.Count - 1
                    Dim n As Xml.XmlNode = XmlNodeNamed(node.ChildNodes.Item(i), nodeName)
                    If Not IsNothing(n) Then
                        tempNodes.Add(n)
                    End If
                Next
            End If

            Return tempNodes
        Catch ex As Exception
            HandleException(ex)
            Return tempNodes
        End Try
    End Function


    Function IdentifierMatch(ByVal id1 As String, ByVal id2 As String) As Boolean
        Try
            Dim firstId1 As String = Replace(Trim(id1), "@", "").ToUpper
            Dim firstId2 As String = Replace(Trim(id2), "@", "").ToUpper

            If firstId1 = firstId2 Then Return True

            Return False
        Catch ex As Exception
            HandleException(ex)
            Return False
        End Try
    End Function

    Function ShouldCorrectSpelling(ByVal definitionName As String, _
                    ByVal referenceName As String) As Boolean
        Try
            Dim firstId1 As String = Trim(Replace(definitionName, "@", "")).ToUpper

            If firstId1 = Trim(referenceName).ToUpper Then Return True

            Return False
        Catch ex As Exception
            HandleException(ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Checks an exact, case-sensitive match against the seven listed words only. "Int" and any
    ''' word not listed give False.
    ''' </summary>
    Public Function IsCSharpReserveWord(ByVal s As String) As Boolean
        Try
            Select Case s
                Case "bool"
                    Return True
                Case "int"
                    Return True
                Case "fixed"
                    Return True
                Case "continue"
                    Return True
                Case "params"
                    Return True
                Case "switch"
                    Return True
                Case "void"
                    Return True
                Case Else
                    Return False
            End Select
        Catch ex As Exception
            HandleException(ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns the prefix of s that ExpressionLength measures. On failure it returns "".
    ''' </summary>
    Function ExpressionStartingAt(ByVal s As String) As String
        Try
            Dim theExpressionLength As Integer
            theExpressionLength = ExpressionLength(s)
            Return Left(s, theExpressionLength)
        Catch ex As Exception
            HandleException(ex)
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Counts characters from the start of s until a delimiter at parenthesis depth 0: comma,
    ''' colon, &amp;, |, =, &lt;, &gt; or ;. It also stops at a ")" that closes a parenthesis opened
    ''' before s. For example, "Foo(a, b) &amp; c" gives 10, so the space before &amp; is included.
    ''' "x) + y" gives 1. The operators + and - do not stop the scan.
    ''' </summary>
    Function ExpressionLength(ByVal s As String) As Integer
        Dim Length As Integer = 0
        Dim Index As Integer
        Dim ch As Char

        Try
            Dim ParenLevel As Integer = 0
            For Index = 0 To s.Length - 1
                ch = s.Chars(Index)
                Select Case ch
                    Case LEFT_PAREN
                        ' A "(" right after ")" ends the expression, so "a(1)(2)" measures 4 and
                        ' yields "a(1)".
                        If Index <> 0 AndAlso s.Chars(Index - 1) = RIGHT_PAREN Then
                            Exit For
                        Else
                            ParenLevel = ParenLevel + 1
                        End If

                        Length = Length + 1
                    Case RIGHT_PAREN
                        ParenLevel = ParenLevel - 1
                        ' Depth -1 means this ")" belongs to an enclosing call, so it is not
                        ' counted.
                        If ParenLevel = -1 Then
                            Exit For
                        Else
                            Length = Length + 1
                        End If
                    Case COMMA
                        If ParenLevel = 0 Then
                            Exit For
                        Else
                            Length = Length + 1
                        End If
                    Case LINE_SPLIT
                        If ParenLevel = 0 Then
                            Exit For
                        Else
                            Length = Length + 1
                        End If
                    Case CONCATENATION
                        If ParenLevel = 0 Then
                            Exit For
                        Else
                            Length = Length + 1
                        End If
                    Case "|"c
                        If ParenLevel = 0 Then
                            Exit For
                        Else
                            Length = Length + 1
                        End If
                    Case EQUALS_INDICATOR
                        If ParenLevel = 0 Then
                            Exit For
                        Else
                            Length = Length + 1
                        End If
                    Case "<"c
                        If ParenLevel = 0 Then
                            Exit For
                        Else
                            Length = Length + 1
                        End If
                    Case ">"c
                        If ParenLevel = 0 Then
                            Exit For
                        Else
                            Length = Length + 1
                        End If
                    Case ";"c
                        If ParenLevel = 0 Then
                            Exit For
                        Else
                            Length = Length + 1
                        End If
                    Case Else
                        Length = Length + 1
                End Select
            Next

            Return Length
        Catch ex As Exception
            HandleException(ex)
            Return Length
        End Try
    End Function

    ''' <summary>
    ''' Uses the same scan as ExpressionLength, but &amp;, |, =, &lt; and &gt; do not stop it, so
    ''' comparisons and concatenations stay inside. For example, "a = b, c" gives 5 here, while
    ''' ExpressionLength gives 2.
    ''' </summary>
    Function BooleanExpressionLength(ByVal s As String) As Integer
        Dim Length As Integer = 0
        Dim Index As Integer

        Try
            Dim ParenLevel As Integer = 0
            For Index = 0 To s.Length - 1
                Select Case s.Chars(Index)
                    Case LEFT_PAREN
                        If Index <> 0 AndAlso s.Chars(Index - 1) = RIGHT_PAREN Then
                            Exit For
                        Else
                            ParenLevel = ParenLevel + 1
                        End If

                        Length = Length + 1
                    Case RIGHT_PAREN
                        ParenLevel = ParenLevel - 1
                        If ParenLevel = -1 Then
                            Exit For
                        Else
                            Length = Length + 1
                        End If
                    Case COMMA
                        If ParenLevel = 0 Then
                            Exit For
                        Else
                            Length = Length + 1
                        End If
                    Case LINE_SPLIT
                        If ParenLevel = 0 Then
                            Exit For
                        Else
                            Length = Length + 1
                        End If
                    Case ";"c
                        If ParenLevel = 0 Then
                            Exit For
                        Else
                            Length = Length + 1
                        End If
                    Case Else
                        Length = Length + 1
                End Select
            Next

            Return Length
        Catch ex As Exception
            HandleException(ex)
            Return Length
        End Try
    End Function
    ''' <summary>
    ''' Returns the prefix of s that IdentifierLength measures, or "" on failure.
    ''' </summary>
    Function IdentifierStartingAt(ByVal s As String) As String
        Try
            Return Left(s, IdentifierLength(s))
        Catch ex As Exception
            HandleException(ex)
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Counts characters until one of ( ) , ; space - + * / or colon. Dots, = and other characters
    ''' keep the scan going. For example, "Foo.Bar(x)" gives 7, and "obj.Name=5" gives the whole 10.
    ''' With no stop character, the result is the full length.
    ''' </summary>
    Function IdentifierLength(ByVal s As String) As Integer
        Dim Length As Integer = 0
        Dim Index As Integer

        Try
            For Index = 0 To s.Length - 1
                Select Case s.Chars(Index)
                    Case LEFT_PAREN
                        Exit For
                    Case RIGHT_PAREN
                        Exit For
                    Case COMMA
                        Exit For
                    Case ";"c
                        Exit For
                    Case SPACE
                        Exit For
                    Case "-"c
                        Exit For
                    Case "+"c
                        Exit For
                    Case "*"c
                        Exit For
                    Case "/"c
                        Exit For
                    Case LINE_SPLIT
                        Exit For
                    Case Else
                        Length = Length + 1
                End Select
            Next
            Return Length
        Catch ex As Exception
            HandleException(ex)
            Return Length
        End Try
    End Function

    ''' <summary>
    ''' Uses the same stop characters as IdentifierLength but scans from the end. The result is the
    ''' length of the trailing identifier, to be taken with Right. For example, "x = a.b" gives 3,
    ''' for "a.b".
    ''' </summary>
    Function IdentifierLengthBackwords(ByVal s As String) As Integer
        Dim Length As Integer = 0
        Dim Index As Integer

        Try
            For Index = s.Length - 1 To 0 Step -1
                Select Case s.Chars(Index)
                    Case LEFT_PAREN
                        Exit For
                    Case RIGHT_PAREN
                        Exit For
                    Case COMMA
                        Exit For
                    Case ";"c
                        Exit For
                    Case SPACE
                        Exit For
                    Case "-"c
                        Exit For
                    Case "+"c
                        Exit For
                    Case "*"c
                        Exit For
                    Case "/"c
                        Exit For
                    Case LINE_SPLIT
                        Exit For
                    Case Else
                        Length = Length + 1
                End Select
            Next
            Return Length
        Catch ex As Exception
            HandleException(ex)
            Return Length
        End Try
    End Function

    ''' <summary>
    ''' Creates only the parent folder of a backslash-separated file path, by dropping its last
    ''' piece. For example, "C:\out\sub\a.cs" gives "C:\out\sub". Directory.CreateDirectory also
    ''' creates any missing intermediate folders.
    ''' </summary>
    Sub CreateDirectoryIfNeeded(ByVal fileName As String)
        Try
            ' split the path into its pieces and rebuild the directory
            ' part (everything but the last piece).

            Dim pieces() As String
            pieces = Split(fileName, "\")

            Dim i As Integer
            Dim currentPath As String
            ' With no backslash, UBound is 0 and the loop never runs. currentPath stays Nothing,
            ' which Visual Basic compares as equal to "", so nothing is created.
            For i = 0 To UBound(pieces) - 1
                If i = 0 Then
                    currentPath = pieces(i)
                Else
                    currentPath = currentPath & "\" & pieces(i)
                End If
            Next

            If currentPath <> "" AndAlso Not Directory.Exists(currentPath) Then
                Directory.CreateDirectory(currentPath)
            End If
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Copies with overwrite, after making sure the target folder exists, because File.Copy fails
    ''' when the destination directory is missing.
    ''' </summary>
    Sub CopyFile(ByVal fromFile As String, ByVal toFile As String)
        Try
            ' Make sure that we have the directory of the TO_FILE
            ' before we do the copy.
            CreateDirectoryIfNeeded(toFile)

            ' A missing source file is silently skipped. Any other copy error is shown in a
            ' message box, not passed to HandleException.
            Try
                File.Copy(fromFile, toFile, True)
            Catch ex As FileNotFoundException
                ' just ignore it.
            Catch ex As Exception
                MsgBox(ex.ToString)
            End Try
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Maps an event name, with case ignored, to the C# text that creates its delegate around
    ''' eventHandler. For example, ("Click", "btn_Click") gives "new EventHandler(btn_Click)". Names
    ''' not listed, and any failure such as a Nothing eventName, fall back to plain EventHandler.
    ''' Most results use bare type names, which the generated C# can compile only with matching
    ''' using directives.
    ''' </summary>
    Function EventHandlerClassCreation(ByVal eventName As String, ByVal eventHandler As String) As String
        Try
            Select Case eventName.ToUpper
                Case "AFTERCHECK"
                    Return "new TreeViewEventHandler(" & eventHandler & ")"
                Case "AFTERCLOSING"
                    Return "new EnvDTE._dispSolutionEvents_AfterClosingEventHandler(" & eventHandler & ")"
                Case "AFTERCOLLAPSE"
                    Return "new TreeViewEventHandler(" & eventHandler & ")"
                Case "AFTEREXPAND"
                    Return "new TreeViewEventHandler(" & eventHandler & ")"
                Case "AFTERLABELEDIT"
                    Return "new LabelEditEventHandler(" & eventHandler & ")"
                Case "AFTERSELECT"
                    Return "new TreeViewEventHandler(" & eventHandler & ")"
                Case "BEFORECHECK"
                    Return "new TreeViewCancelEventHandler(" & eventHandler & ")"
                Case "BEFORECOLLAPSE"
                    Return "new TreeViewCancelEventHandler(" & eventHandler & ")"
                Case "BEFOREEXPAND"
                    Return "new TreeViewCancelEventHandler(" & eventHandler & ")"
                Case "BEFORELABELEDIT"
                    Return "new LabelEditEventHandler(" & eventHandler & ")"
                Case "BEFORESELECT"
                    Return "new TreeViewCancelEventHandler(" & eventHandler & ")"
                Case "BEGINPRINT"
                    Return "new PrintEventHandler(" & eventHandler & ")"
                Case "CHANGEUICUES"
                    Return "new UICuesEventHandler(" & eventHandler & ")"
                Case "CLICK"
                    Return "new EventHandler(" & eventHandler & ")"
                Case "CLOSING"
                    Return "new System.ComponentModel.CancelEventHandler(" & eventHandler & ")"
                Case "COLLECTIONCHANGED"
                    Return "new System.ComponentModel.CollectionChangeEventHandler(" & eventHandler & ")"
                Case "CONTENTSRESIZED"
                    Return "new ContentsResizedEventHandler(" & eventHandler & ")"
                Case "CONTROLADDED"
                    Return "new ControlEventHandler(" & eventHandler & ")"
                Case "CONTROLREMOVED"
                    Return "new ControlEventHandler(" & eventHandler & ")"
                Case "DATECHANGED"
                    Return "new DateRangeEventHandler(" & eventHandler & ")"
                Case "DATESELECTED"
                    Return "new DateRangeEventHandler(" & eventHandler & ")"
                Case "DRAGDROP"
                    Return "new DragEventHandler(" & eventHandler & ")"
                Case "DRAGENTER"
                    Return "new DragEventHandler(" & eventHandler & ")"
                Case "DRAGOVER"
                    Return "new DragEventHandler(" & eventHandler & ")"
                Case "DRAWITEM"
                    Return "new DrawItemEventHandler(" & eventHandler & ")"
                Case "DRILLDOWNSUBREPORT"
                    Return "new DrillSubreportEventHandler(" & eventHandler & ")"
                Case "ENDPRINT"
                    Return "new PrintEventHandler(" & eventHandler & ")"
                Case "FILEOK"
                    Return "new CancelEventHandler(" & eventHandler & ")"
                Case "FORMAT"
                    Return "new ConvertEventHandler(" & eventHandler & ")"
                Case "GIVEFEEDBACK"
                    Return "new GiveFeedbackEventHandler(" & eventHandler & ")"
                Case "HANDLEEXCEPTION"
                    Return "new ExceptionEventHandler(" & eventHandler & ")"
                Case "HELPREQUESTED"
                    Return "new HelpEventHandler(" & eventHandler & ")"
                Case "INPUTLANGUAGECHANGING"
                    Return "new InputLanguageChangingEventHandler(" & eventHandler & ")"
                Case "INVALIDATED"
                    Return "new InvalidateEventHandler(" & eventHandler & ")"
                Case "INPUTLANGUAGECHANGED"
                    Return "new InputLanguageChangedEventHandler(" & eventHandler & ")"
                Case "ITEMCHECK"
                    Return "new ItemCheckEventHandler(" & eventHandler & ")"
                Case "ITEMDRAG"
                    Return "new ItemDragEventHandler(" & eventHandler & ")"
                Case "KEYDOWN"
                    Return "new KeyEventHandler(" & eventHandler & ")"
                Case "KEYPRESS"
                    Return "new KeyPressEventHandler(" & eventHandler & ")"
                Case "KEYUP"
                    Return "new KeyEventHandler(" & eventHandler & ")"
                Case "LAYOUT"
                    Return "new LayoutEventHandler(" & eventHandler & ")"
                Case "LINKCLICKED"
                    Return "new LinkClickedEventHandler(" & eventHandler & ")"
                Case "MEASUREITEM"
                    Return "new MeasureItemEventHandler(" & eventHandler & ")"
                Case "MOUSEDOWN"
                    Return "new MouseEventHandler(" & eventHandler & ")"
                Case "MOUSEUP"
                    Return "new MouseEventHandler(" & eventHandler & ")"
                Case "MOUSEMOVE"
                    Return "new MouseEventHandler(" & eventHandler & ")"
                Case "MOUSEWHEEL"
                    Return "new MouseEventHandler(" & eventHandler & ")"
                Case "NAVIGATE"
                    Return "new NavigateEventHandler(" & eventHandler & ")"
                Case "ONBUILDBEGIN"
                    Return "new EnvDTE._dispBuildEvents_OnBuildBeginEventHandler(" & eventHandler & ")"
                Case "ONBUILDDONE"
                    Return "new EnvDTE._dispBuildEvents_OnBuildDoneEventHandler(" & eventHandler & ")"
                Case "ONBUILDPROJCONFIGBEGIN"
                    Return "new EnvDTE._dispBuildEvents_OnBuildProjConfigBeginEventHandler(" & eventHandler & ")"
                Case "ONBUILDPROJCONFIGDONE"
                    Return "new EnvDTE._dispBuildEvents_OnBuildProjConfigDoneEventHandler(" & eventHandler & ")"
                Case "OPENED"
                    Return "new EnvDTE._dispSolutionEvents_OpenedEventHandler(" & eventHandler & ")"
                Case "PAINT"
                    Return "new PaintEventHandler(" & eventHandler & ")"
                Case "PANELCLICK"
                    Return "new StatusBarPanelClickEventHandler(" & eventHandler & ")"
                Case "PARSE"
                    Return "new ConvertEventHandler(" & eventHandler & ")"
                Case "PRINTPAGE"
                    Return "new PrintPageEventHandler(" & eventHandler & ")"
                Case "PROJECTADDED"
                    Return "new EnvDTE._dispSolutionEvents_ProjectAddedEventHandler(" & eventHandler & ")"
                Case "PROJECTREMOVED"
                    Return "new EnvDTE._dispSolutionEvents_ProjectRemovedEventHandler(" & eventHandler & ")"
                Case "PROJECTRENAMED"
                    Return "new EnvDTE._dispSolutionEvents_ProjectRenamedEventHandler(" & eventHandler & ")"
                Case "QUERYACCESSIBILITYHELP"
                    Return "new QueryAccessibilityHelpEventHandler(" & eventHandler & ")"
                Case "QUERYCONTINUEDRAG"
                    Return "new QueryContinueDragEventHandler(" & eventHandler & ")"
                Case "QUERYPAGESETTINGS"
                    Return "new QueryPageSettingsEventHandler(" & eventHandler & ")"
                Case "RENAMED"
                    Return "new EnvDTE._dispSolutionEvents_RenamedEventHandler(" & eventHandler & ")"
                Case "REPORTREFRESH"
                    Return "new RefreshEventHandler(" & eventHandler & ")"
                Case "SCROLL"
                    Return "new ScrollEventHandler(" & eventHandler & ")"
                Case "SEARCH"
                    Return "new SearchEventHandler(" & eventHandler & ")"
                Case "SPLITTERMOVED"
                    Return "new SplitterEventHandler(" & eventHandler & ")"
                Case "SPLITTERMOVING"
                    Return "new SplitterEventHandler(" & eventHandler & ")"
                Case "VALIDATING"
                    Return "new System.ComponentModel.CancelEventHandler(" & eventHandler & ")"
                Case "VIEWZOOM"
                    Return "new ZoomEventHandler(" & eventHandler & ")"
                Case Else
                    Return "new EventHandler(" & eventHandler & ")"
            End Select
        Catch ex As Exception
            HandleException(ex)
            Return "new EventHandler(" & eventHandler & ")"
        End Try
    End Function

    ''' <summary>
    ''' Returns the C# literal text for the default value of a type name, with case ignored. Both C#
    ''' names such as BOOL and .NET or Visual Basic names such as INT32 or INTEGER are accepted.
    ''' VOID gives "", meaning no value at all. Every name not listed gives "null".
    ''' </summary>
    Function DefaultValueForType(ByVal typeName As String) As String
        Try
            Select Case typeName.ToUpper
                Case "BOOL"
                    Return "false"
                Case "INT"
                    Return "0"
                Case "SHORT"
                    Return "0"
                Case "LONG"
                    Return "0"
                Case "INT16"
                    Return "0"
                Case "INT32"
                    Return "0"
                Case "INT64"
                    Return "0"
                Case "UINT16"
                    Return "0"
                Case "UINT32"
                    Return "0"
                Case "UINT64"
                    Return "0"
                Case "INTEGER"
                    Return "0"
                Case "BYTE", "DOUBLE", "FLOAT", "DECIMAL"
                    Return "0"
                Case "DATETIME"
                    Return "DateTime.MinValue"
                Case "CHAR"
                    Return "System.Convert.ToChar(0)"
                Case "STRING"
                    ' This is two double-quote characters, the empty C# string literal, not an
                    ' empty result.
                    Return """"""
                Case "SIZEF"
                    Return "new System.Drawing.SizeF(0.0f, 0.0f)"
                Case "VOID"
                    Return ""
                Case Else
                    Return "null"
            End Select
        Catch ex As Exception
            HandleException(ex)
            Return "null"
        End Try
    End Function

    ''' <summary>
    ''' Collapses doubled parentheses such as "((a+b))" into "(a+b)", skipping parentheses inside
    ''' double-quoted literals and a "(" right after a single quote, as in the char literal '('.
    ''' After each edit the scan restarts from the start. Each edit removes two characters, so the
    ''' loop ends. An unmatched "(" returns the text as it stands at that point.
    ''' </summary>
    Function RemoveRedundantParenthesis(ByVal line As String) As String
        Dim ch As Char
        Dim inString As Boolean
        Dim prevChar As Char
        Dim currentLine As String
        Dim i As Integer
        Dim pairPos As Integer

        Try
            currentLine = line
RestartRemoveParen:
            prevChar = SPACE
            inString = False
            For i = 0 To currentLine.Length - 1
                ch = currentLine.Chars(i)
                If (ch = LEFT_PAREN) And (Not inString) And (Not prevChar = SINGLE_QUOTE) Then
                    pairPos = FindMatchingRightParen(currentLine, i)
                    If (pairPos = -1) Then
                        Return currentLine
                    End If
                    ' Collapses only when the inner "(" sits right after the outer one and closes
                    ' right before the outer ")". "((a)+(b))" fails that test and is kept.
                    If (currentLine.Chars(i + 1) = LEFT_PAREN) And _
                        (currentLine.Chars(pairPos - 1) = RIGHT_PAREN) Then
                        If FindMatchingRightParen(currentLine, i + 1) = pairPos - 1 Then
                            ' For "f((a+b))", i is 1 and pairPos is 7. Left keeps "f(", Mid from
                            ' position 4 takes 4 characters, "a+b)", and Right takes 0 characters,
                            ' giving "f(a+b)". So the inner "(" and the outer ")" are the pair
                            ' removed.
                            currentLine = Left(currentLine, i + 1) & Mid(currentLine, i + 3, pairPos - i - 2) & Right(currentLine, currentLine.Length - pairPos - 1)
                            GoTo RestartRemoveParen
                        End If
                    End If
                End If
                ' A quote preceded by a backslash is a C# escape and does not toggle the in-string
                ' state.
                If ch = DOUBLE_QUOTE Then
                    If prevChar <> "\"c Then
                        If Not inString Then
                            inString = True
                        Else
                            inString = False
                        End If
                    End If
                End If
                prevChar = ch
            Next

            Return currentLine
        Catch ex As Exception
            HandleException(ex)
            Return line
        End Try
    End Function

    ''' <summary>
    ''' pos is the 0-based index of an opening "(", and the scan starts just after it. It returns
    ''' the 0-based index of the matching ")", or -1 if none is found. For example, "a(b(c))" with
    ''' pos 1 gives 6. Parentheses inside double-quoted literals are ignored, and \" does not end a
    ''' literal.
    ''' </summary>
    Function FindMatchingRightParen(ByVal s As String, ByVal pos As Integer) As Integer
        Dim ch As Char
        Dim inString As Boolean
        Dim parenLevel As Integer
        Dim prevChar As Char
        Dim i As Integer

        Try
            parenLevel = 0
            prevChar = SPACE
            inString = False
            For i = pos + 1 To s.Length - 1
                ch = s.Chars(i)
                If Not inString Then
                    If ch = LEFT_PAREN Then
                        parenLevel = parenLevel + 1
                    End If
                    If ch = RIGHT_PAREN Then
                        parenLevel = parenLevel - 1
                        If parenLevel = -1 Then
                            Return i
                        End If
                    End If
                End If
                If ch = DOUBLE_QUOTE Then
                    If prevChar <> "\"c Then
                        If Not inString Then
                            inString = True
                        Else
                            inString = False
                        End If
                    End If
                End If
                prevChar = ch
            Next

            Return -1
        Catch ex As Exception
            HandleException(ex)
            Return -1
        End Try
    End Function

    ''' <summary>
    ''' Recognizes the Visual Basic type characters. This list must stay in step with
    ''' GetTypeFromCharacter.
    ''' </summary>
    Function IsTypeCharacter(ByVal ch As String) As Boolean
        Try
            Select Case ch
                Case "%"
                    Return True
                Case "&"
                    Return True
                Case "@"
                    Return True
                Case "!"
                    Return True
                Case "#"
                    Return True
                Case "$"
                    Return True
                Case Else
                    Return False
            End Select
        Catch ex As Exception
            HandleException(ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Maps a type character to its Visual Basic type name. For example, "%" gives Integer and "$"
    ''' gives String. Any other input gives "".
    ''' </summary>
    Function GetTypeFromCharacter(ByVal ch As String) As String
        Try
            Select Case ch
                Case "%"
                    Return "Integer"
                Case "&"
                    Return "Long"
                Case "@"
                    Return "Decimal"
                Case "!"
                    Return "Single"
                Case "#"
                    Return "Double"
                Case "$"
                    Return "String"
                Case Else
                    Return ""
            End Select
        Catch ex As Exception
            HandleException(ex)
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Returns the 1-based position of the first occurrence of searchString outside double-quoted
    ''' literals, or 0 if there is none, in the same way as InStr. For example, in x = "ab" + ab,
    ''' searching for ab gives 12, where InStr would give 6. An empty searchString fails at
    ''' Chars(0), is reported and gives 0.
    ''' </summary>
    Function SearchCSharpLineFor(ByVal line As String, ByVal searchString As String) As Integer
        Dim ch As Char
        Dim inString As Boolean
        Dim firstChar As Char
        Dim prevChar As Char
        Dim i As Integer

        Try
            ' A quick pre-check: when the text does not occur at all, the character scan is
            ' skipped.
            If InStr(line, searchString) = 0 Then
                Return 0
            End If

            prevChar = SPACE
            inString = False
            firstChar = Left(searchString, 1).Chars(0)
            For i = 0 To line.Length - 1
                ch = line.Chars(i)
                ' The match test comes before the quote toggle. So a searchString that begins with
                ' a double quote can match at an opening quote.
                If (Not inString) AndAlso (firstChar = ch) AndAlso (Mid(line, i + 1, searchString.Length) = searchString) Then
                    Return i + 1
                End If
                If ch = DOUBLE_QUOTE Then
                    If prevChar <> "\"c Then
                        If Not inString Then
                            inString = True
                        Else
                            inString = False
                        End If
                    End If
                End If
                prevChar = ch
            Next

            Return 0
        Catch ex As Exception
            HandleException(ex)
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Replaces every occurrence of fromString that lies outside double-quoted literals. It relies
    ''' on SearchCSharpLineFor for each position. For example, replacing x with xy in "x+x" moves
    ''' "xy" into doneString, then "+xy", and returns "xy+xy". On failure it returns str unchanged.
    ''' </summary>
    Function CSharpReplace(ByVal str As String, ByVal fromString As String, ByVal toString As String) As String
        Dim theLocation As Integer

        Try
            Dim currentString As String
            ' The text already replaced, which is not searched again.
            Dim doneString As String = ""

            currentString = str

            theLocation = 0

            While True
                theLocation = SearchCSharpLineFor(currentString, fromString)

                If theLocation = 0 Then
                    Return doneString & currentString
                End If

                ' theLocation is 1-based, so Left keeps theLocation - 1 characters before the
                ' match. Mid continues right after the match. The whole text is searched again,
                ' unless the replacement holds the searched text: that would never end, so the
                ' text up to the replacement is set aside.
                If InStr(toString, fromString) > 0 Then
                    doneString &= Left(currentString, theLocation - 1) & toString
                    currentString = Mid(currentString, theLocation + fromString.Length)
                Else
                    currentString = Left(currentString, theLocation - 1) & toString & Mid(currentString, theLocation + fromString.Length)
                End If
            End While
        Catch ex As Exception
            HandleException(ex)
            Return str
        End Try
    End Function

    ''' <summary>
    ''' Reports the exception as an Exception conversion event through VBConverterObject. If raising
    ''' the event itself throws, the text goes to the console instead, so this routine never passes
    ''' an exception back to the many catch blocks that call it.
    ''' </summary>
    Sub HandleException(ByVal ex As Exception)
        Try
            VBConverterObject.RaiseConversionEvent(ModConversionEventTypes.ConversionEventType.Exception, ex, Nothing, ex.ToString)
        Catch exception As Exception
            Console.WriteLine(exception.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Trims leading and trailing Char.IsWhiteSpace characters. For example, "  ab " &amp; vbCrLf
    ''' gives "ab". An empty or all-whitespace string gives "". When nothing needs trimming, the
    ''' same instance s is returned.
    ''' </summary>
    Function StripWhitespace(ByVal s As String) As String
        Try
            Dim start As Integer
            For start = 0 To s.Length - 1
                If Not Char.IsWhiteSpace(s.Chars(start)) Then
                    Exit For
                End If
            Next

            ' When no Exit For happens, the loop variable ends one past the last index. So start
            ' equal to Length means every character was whitespace, and the empty string also
            ' lands here.
            If start = s.Length Then
                Return ""
            End If

            Dim i As Integer
            For i = s.Length - 1 To 0 Step -1
                If (Not Char.IsWhiteSpace(s.Chars(i))) And (Not s.Chars(i).ToString = ControlChars.CrLf) _
                    And (Not s.Chars(i).ToString = ControlChars.Cr) And (Not s.Chars(i).ToString = ControlChars.Lf) Then
                    Exit For
                End If
            Next

            ' Assume that all whitespace in s is 1 char as the above tests are checking.
            If start = 0 And i = s.Length - 1 Then
                Return s
            End If

            If i - start + 1 < 1 Then
                Stop
            End If

            ' start is 0-based but Mid is 1-based, hence start + 1. i is the index of the last
            ' kept character.
            Return Mid(s, start + 1, i - start + 1)
        Catch ex As Exception
            HandleException(ex)
            Return s
        End Try
    End Function

    ''' <summary>
    ''' Sends progress text as a StatusMessage conversion event over the same channel that
    ''' HandleException uses for exceptions. A failure here is reported as an exception event
    ''' instead.
    ''' </summary>
    Sub StatusMessage(ByVal msg As String)
        Try
            VBConverterObject.RaiseConversionEvent(ModConversionEventTypes.ConversionEventType.StatusMessage, _
                                Nothing, Nothing, msg)
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub
End Module
