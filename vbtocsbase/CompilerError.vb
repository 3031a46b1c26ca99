' Wraps a C# compiler error from System.CodeDom together with its project, locates the converted
' line the error points at, and lets subclasses rewrite that line. CreateCompilerErrorClass
' chooses the subclass registered for the error number, found by scanning the assembly, and
' otherwise uses DefaultCompilerError. The constructor captures the target line and its original
' text. Fix or Refix then calls the overridable FixLine or RefixLine, records a CompilerErrorFix
' and replaces the line text when the subclass set Fixed. The shared Timings and Counts tables
' gather per-error-number attempts for WriteStats.
Imports System.CodeDom.Compiler
Imports System.IO

''' <summary>
''' Subclasses supply ErrorNumber and override FixLine or RefixLine, setting Fixed to True when they
''' return a replacement text.
''' </summary>
Public MustInherit Class CompilerError
	Inherits VBConverterObject

	''' <summary>
	''' Map from error-number string to the concrete subclass Type that handles it, filled on first
	''' use.
	''' </summary>
	Private Shared m_ErrorClasses As Hashtable

       ''' <summary>
       ''' Keyed by error number: total ticks spent in FixLine or RefixLine, shared by all
       ''' instances.
       ''' </summary>
       Public Shared Timings As New Hashtable
       ''' <summary>
       ''' Keyed by error number: how many timed attempts added to Timings.
       ''' </summary>
       Public Shared Counts As New Hashtable

#Region " Fields "

	Private m_CompilerError As CodeDom.Compiler.CompilerError
	Private m_Project As vbToCsBase.VBProjectFile
       Private m_Fixed As Boolean
       Private m_TargetLine As TargetLine
       Private m_FixMethod As ModFixMethod.FixMethod
       Private m_LineText As String
#End Region 'Fields

       ''' <summary>
       ''' Returns the error-number string this subclass handles, such as CS followed by digits.
       ''' PopulateErrorClasses uses it as the registry key.
       ''' </summary>
       Public MustOverride Function ErrorNumber() As String

#Region " Constructors "
       ''' <summary>
       ''' PopulateErrorClasses calls this parameterless form through Activator, so every concrete
       ''' subclass needs a public parameterless constructor too.
       ''' </summary>
       Public Sub New()
           MyBase.New()
       End Sub

       Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
           Me.New()
           Me.CodeDomError = ce
           Me.Project = project
           ' CodeDomError and Project must be set first, since FindTargetLine reads both.
           ' LineText keeps this text after Fix replaces TargetLine.Text.
           Me.TargetLine = Me.FindTargetLine()
           ' When no line is found, TargetLine and LineText stay Nothing, and Fix and Refix then
           ' return False at once.
           If Not IsNothing(Me.TargetLine) Then
               Me.m_LineText = Me.TargetLine.Text
           End If
       End Sub

       ''' <summary>
       ''' The first call fills the registry. A registered type is built through Activator with the
       ''' (error, project) arguments, so each subclass needs that two-argument constructor.
       ''' </summary>
       Public Shared Function CreateCompilerErrorClass(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As vbToCsBase.VBProjectFile) As CompilerError
           If ErrorClasses.ContainsKey(ce.ErrorNumber) Then
               Dim errorClassType As Type = CType(ErrorClasses.Item(ce.ErrorNumber), Type)
               Dim cons() As Object = {ce, project}
               Return CType(Activator.CreateInstance(errorClassType, cons), CompilerError)
           Else
               Return New DefaultCompilerError(ce, project)
           End If
       End Function

#End Region

#Region " Properties "

       Public Property FixMethod() As ModFixMethod.FixMethod
           Get
               Return m_FixMethod
           End Get

           Set(ByVal Value As ModFixMethod.FixMethod)
               m_FixMethod = Value
           End Set
       End Property

       Public Property TargetLine() As TargetLine
           Get
               Return m_TargetLine
           End Get

           Set(ByVal Value As TargetLine)
               m_TargetLine = Value
           End Set
       End Property

       Public Property Fixed() As Boolean
           Get
               Return m_Fixed
           End Get

           Set(ByVal Value As Boolean)
               m_Fixed = Value
           End Set
       End Property

       ''' <summary>
       ''' The field is set to an empty table before PopulateErrorClasses runs. That method adds
       ''' through this property, so leaving the field Nothing would re-enter population without
       ''' end.
       ''' </summary>
       Public Shared Property ErrorClasses() As Hashtable
           Get
               If IsNothing(m_ErrorClasses) Then
                   m_ErrorClasses = New Hashtable
                   PopulateErrorClasses()
               End If

               Return m_ErrorClasses
           End Get

           Set(ByVal Value As Hashtable)
               m_ErrorClasses = Value
           End Set
       End Property

       ''' <summary>
       ''' Each concrete subclass is created with its parameterless constructor only to read
       ''' ErrorNumber. Two subclasses reporting the same number make Hashtable.Add throw.
       ''' </summary>
       Private Shared Sub PopulateErrorClasses()
           Dim asm As System.Reflection.Assembly = GetType(CompilerError).Assembly
           For Each t As Type In asm.GetTypes()
               If t.IsSubclassOf(GetType(CompilerError)) AndAlso Not t.IsAbstract Then
                   Dim ce As CompilerError = DirectCast(Activator.CreateInstance(t), CompilerError)
                   ErrorClasses.Add(ce.ErrorNumber(), t)
               End If
           Next
       End Sub

       Public Property Project() As VBProjectFile
           Get
               Return m_Project
           End Get

           Set(ByVal value As VBProjectFile)
               m_Project = value
           End Set
       End Property

       Public Property CodeDomError() As CodeDom.Compiler.CompilerError
           Get
               Return m_CompilerError
           End Get

           Set(ByVal value As CodeDom.Compiler.CompilerError)
               m_CompilerError = value
           End Set
       End Property

#End Region

#Region " Shared Methods "

       Public Function FindTargetLine() As TargetLine
           Try
               Dim file As VBFile = Me.VBFile()
               If IsNothing(file) Then Return Nothing
               Dim lineNumber As Integer = Me.CodeDomError.Line
               If lineNumber = 0 Then Return Nothing
               Return CType(file.TargetLines.Item(lineNumber - 1), TargetLine)
           Catch e As System.Exception
               HandleException(e)
               Return Nothing
           End Try
       End Function

       ''' <summary>
       ''' Maps the error's file name to the project's key. The compiler names the file as it was
       ''' given, the target directory and then the relative path; the target directory is
       ''' dropped, the name is upper-cased and its last three characters become ".VB". For
       ''' example, "C:\p\CS\Form1.cs" becomes "FORM1.VB". An empty name or an unknown key
       ''' returns Nothing.
       ''' </summary>
       Public Function VBFile() As VBFile
           Dim fileName As String = Me.CodeDomError.FileName
           If fileName = "" Then Return Nothing
           ' Mid is 1-based, so starting at Length + 1 keeps only the text after the target
           ' directory.
           If fileName.StartsWith(Project.TargetDirectory) Then fileName = Mid(fileName, Project.TargetDirectory.Length + 1)
           fileName = Left(fileName.ToUpper(), fileName.Length - 3) & ".VB"
           If Not Project.VbFiles.ContainsKey(fileName) Then Return Nothing
           Return CType(Project.VbFiles.Item(fileName), VBFile)
       End Function

       ''' <summary>
       ''' Overwrites timings.txt in the current directory with one row per error number, in the
       ''' form number,count,ticks. For example, 3 attempts totalling 1200 ticks write "key,3,1200".
       ''' </summary>
       Public Shared Sub WriteStats()
           Dim sw As New StreamWriter("timings.txt")
           For Each key As String In CompilerError.Timings.Keys
               sw.WriteLine(key & "," & CStr(CompilerError.Counts(key)) & "," & CStr(CompilerError.Timings(key)))
           Next
           sw.Close()
       End Sub

#End Region

#Region " Member Functions "

       ''' <summary>
       ''' Returns False with no target line or for an IsDefaultCompilerError error. Fixed is reset
       ''' so that only the subclass's FixLine can report success.
       ''' </summary>
       Public Function Fix() As Boolean
           Try
               If IsNothing(Me.TargetLine) Then Return False
               If Me.IsDefaultCompilerError Then Return False
               Me.Fixed = False
               Dim t As Long = Now.Ticks
               ' Case statements are rewritten as an If block and the file's target lines are
               ' packed. This path reports success without timing and without recording a
               ' CompilerErrorFix.
               If Me.TargetLine.IsCaseStatement() Then
                   Me.TargetLine.ChangeCaseStatementToIfBlock()
                   VBFile().TargetLines.PackLines()
                   Me.Fixed = True
                   Return Me.Fixed
               End If
               Dim fixedText As String = Me.FixLine()
               t = Now.Ticks - t
               Dim key As String = Me.CodeDomError.ErrorNumber
               ' Ticks are added to the error number's running total and its count goes up by 1;
               ' the first attempt for a number creates both entries.
               If CompilerError.Timings.ContainsKey(key) Then
                   CompilerError.Timings.Item(key) = CLng(CompilerError.Timings.Item(key)) + t
                   CompilerError.Counts.Item(key) = CInt(CompilerError.Counts(key)) + 1
               Else
                   CompilerError.Timings.Add(key, t)
                   CompilerError.Counts.Add(key, 1)
               End If

               If Me.Fixed Then
                   Dim f As New CompilerErrorFix()
                   f.TextAfter = fixedText
                   ' TextBefore must be read before the line text is replaced below; otherwise it
                   ' would equal TextAfter.
                   f.TextBefore = Me.TargetLine.Text
                   f.CompilerError = Me
                   Me.TargetLine.Fixes.Add(f)
                   Me.TargetLine.Text = fixedText
               End If

               Return Me.Fixed
           Catch e As System.Exception
               HandleException(e)
               Return False
           End Try
       End Function

       ''' <summary>
       ''' The default returns the original text and leaves Fixed False, so Refix records nothing
       ''' unless a subclass overrides this.
       ''' </summary>
       Public Overridable Function RefixLine() As String
           Return LineText()
       End Function

       ''' <summary>
       ''' Unlike Fix, this runs for default errors too and skips the Case-statement path.
       ''' TextBefore is the text from construction, not the current line text.
       ''' </summary>
       Public Function Refix() As Boolean
           Try
               If IsNothing(Me.TargetLine) Then Return False
               Me.Fixed = False
               Dim t As Long = Now.Ticks
               Dim fixedText As String = Me.RefixLine()
               t = Now.Ticks - t
               Dim key As String = Me.CodeDomError.ErrorNumber
               If CompilerError.Timings.ContainsKey(key) Then
                   CompilerError.Timings.Item(key) = CLng(CompilerError.Timings.Item(key)) + t
                   CompilerError.Counts.Item(key) = CInt(CompilerError.Counts(key)) + 1
               Else
                   CompilerError.Timings.Add(key, t)
                   CompilerError.Counts.Add(key, 1)
               End If

               If Me.Fixed Then
                   Dim f As New CompilerErrorFix()
                   f.TextAfter = fixedText
                   f.TextBefore = Me.LineText()
                   f.CompilerError = Me
                   Me.TargetLine.Fixes.Add(f)
                   Me.TargetLine.Text = fixedText
               End If

               Return Me.Fixed
           Catch e As System.Exception
               HandleException(e)
               Return False
           End Try
       End Function

       ''' <summary>
       ''' The default returns the text captured at construction and leaves Fixed False, so Fix
       ''' changes nothing.
       ''' </summary>
       Protected Overridable Function FixLine() As String
           Return LineText()
       End Function

       ''' <summary>
       ''' The 1-based column reported by the compiler, which LineBeforeColumn and LineAfterColumn
       ''' split on.
       ''' </summary>
       Public Function Column() As Integer
           Return CodeDomError.Column
       End Function

       ''' <summary>
       ''' Returns the error text.
       ''' </summary>
       ''' <returns>Returns the error text, with mcs's opening quote (`x') read as csc's ('x').</returns>
       Public Function ErrorText() As String
           Return Replace(CodeDomError.ErrorText, "`", "'")
       End Function

       ''' <summary>
       ''' Splits the trimmed error text on single spaces, takes the 0-based word and strips single
       ''' quotes. For "Cannot convert 'int' to 'string'", word 2 is int. An index past the last
       ''' word gives "".
       ''' </summary>
       Protected Function ErrorTextWord(ByVal wordNbr As Integer) As String
           Dim words() As String = Split(Trim(ErrorText()), " ")

           If UBound(words) < wordNbr Then Return ""

           Dim s As String = Trim(words(wordNbr))
           s = Replace(s, "'", "")

           If IsNothing(s) Then s = ""

           Return s
       End Function

       ''' <summary>
       ''' With Column 5, this gives the first 4 characters, and LineAfterColumn gives character 5
       ''' onward, so the two pieces meet at the error column.
       ''' </summary>
       Protected Function LineBeforeColumn() As String
           Return Left(LineText(), Column() - 1)
       End Function

       Protected Function LineAfterColumn() As String
           Return Mid(LineText(), Column())
       End Function

       ''' <summary>
       ''' Nothing when no target line was found at construction.
       ''' </summary>
       Public Function LineText() As String
           Return m_LineText
       End Function

       ''' <summary>
       ''' Builds a C# expression that converts exp to toType, compared without regard to case.
       ''' fromType matters only for FLOAT and DOUBLE.
       ''' </summary>
       Protected Function ConvertToType(ByVal exp As String, ByVal toType As String, ByVal fromType As String) As String
           Select Case toType.ToUpper()
               Case "STRING"
                   ' A numeric exp becomes a quoted string, so 5 gives "5". A three-character
                   ' single-quoted char such as 'a' gives a one-character string.
                   If IsNumeric(exp) Then
                       Return DOUBLE_QUOTE & exp & DOUBLE_QUOTE
                   ElseIf exp.Length = 3 AndAlso (Left(exp, 1) = "'" And Right(exp, 1) = "'") Then
                       Return DOUBLE_QUOTE & Mid(exp, 2, 1) & DOUBLE_QUOTE
                   Else
                       Return "System.Convert.ToString(" & exp & ")"
                   End If
               Case "INT"
                   Return "System.Convert.ToInt32(" & exp & ")"
               ' The literals 1 and 0 become true and false; any other value goes through
               ' Convert.ToBoolean.
               Case "BOOL"
                   If exp = "1" Then Return "true"
                   If exp = "0" Then Return "false"
                   Return "System.Convert.ToBoolean(" & exp & ")"
               Case "BYTE"
                   Return "System.Convert.ToByte(" & exp & ")"
               Case "CHAR"
                   ' A number becomes a cast, so 65 gives (char) 65. A one-character double-quoted
                   ' string becomes a single-quoted char.
                   If IsNumeric(exp) Then
                       Return "(char) " & exp
                   ElseIf exp.Length = 3 AndAlso (Left(exp, 1) = DOUBLE_QUOTE And Right(exp, 1) = DOUBLE_QUOTE) Then
                       Return "'" & Mid(exp, 2, 1) & "'"
                   Else
                       Return "System.Convert.ToChar(" & exp & ")"
                   End If
               Case "DATETIME"
                   Return "System.Convert.ToDateTime(" & exp & ")"
               Case "DECIMAL"
                   Return "System.Convert.ToDecimal(" & exp & ")"
               ' Integer and SINGLE sources get a plain cast, so x from INT gives (float) (x). Any
               ' other source uses Convert.ToSingle.
               Case "FLOAT"
                   Select Case fromType.ToUpper()
                       Case "INT"
                           Return "(float) (" & exp & ")"
                       Case "SHORT"
                           Return "(float) (" & exp & ")"
                       Case "INT16"
                           Return "(float) (" & exp & ")"
                       Case "INT32"
                           Return "(float) (" & exp & ")"
                       Case "INT64"
                           Return "(float) (" & exp & ")"
                       Case "SINGLE"
                           Return "(float) (" & exp & ")"
                       Case Else
                           Return "System.Convert.ToSingle(" & exp & ")"
                   End Select
               Case "DOUBLE"
                   Select Case fromType.ToUpper()
                       Case "INT"
                           Return "(double) (" & exp & ")"
                       Case "FLOAT"
                           Return "(double) (" & exp & ")"
                       Case "SHORT"
                           Return "(double) (" & exp & ")"
                       Case "INT16"
                           Return "(double) (" & exp & ")"
                       Case "INT32"
                           Return "(double) (" & exp & ")"
                       Case "INT64"
                           Return "(double) (" & exp & ")"
                       Case "SINGLE"
                           Return "(double) (" & exp & ")"
                       Case Else
                           Return "System.Convert.ToDouble(" & exp & ")"
                   End Select
               Case "SHORT"
                   Return "System.Convert.ToInt16(" & exp & ")"
               Case "INT16"
                   Return "System.Convert.ToInt16(" & exp & ")"
               Case "INT32"
                   Return "System.Convert.ToInt32(" & exp & ")"
               Case "INT64"
                   Return "System.Convert.ToInt64(" & exp & ")"
               Case "SBYTE"
                   Return "System.Convert.ToSByte(" & exp & ")"
               Case "SINGLE"
                   Return "System.Convert.ToSingle(" & exp & ")"
               Case "UINT16"
                   Return "System.Convert.ToUInt16(" & exp & ")"
               Case "UINT32"
                   Return "System.Convert.ToUInt32(" & exp & ")"
               Case "UINT64"
                   Return "System.Convert.ToUInt64(" & exp & ")"
               Case "MICROSOFT.VISUALBASIC.MSGBOXSTYLE"
                   Return "System.Convert.ToInt32(" & exp & ")"
               ' REF prefixes exp with ref. Any other type name becomes a cast using toType as
               ' given, so Foo gives (Foo) exp.
               Case Else
                   If toType.ToUpper() = "REF" Then
                       Return "ref " & exp
                   End If
                   Return "(" & toType & ") " & exp
           End Select
       End Function

       ''' <summary>
       ''' Removes CS and converts the rest, so CS0042 gives 42. A remainder that is not numeric
       ''' makes CInt throw.
       ''' </summary>
       Public Function ErrorNumberAsInteger() As Integer
           Dim str As String = CodeDomError.ErrorNumber
           str = Replace(str, "CS", "")
           Return CInt(str)
       End Function

       ''' <summary>
       ''' The most recent CompilerErrorFix on the target line, or Nothing when there is no line or
       ''' no fixes.
       ''' </summary>
       Public Function LastCompilerErrorFix() As CompilerErrorFix
           If IsNothing(Me.TargetLine) Then Return Nothing
           If IsNothing(Me.TargetLine.Fixes) Then Return Nothing
           If Me.TargetLine.Fixes.ContentsCount = 0 Then Return Nothing
           Return CType(Me.TargetLine.Fixes.Last, CompilerErrorFix)
       End Function

       ''' <summary>
       ''' Raises an ErrorFixingCompilerError conversion event with this error as its source and msg
       ''' as the text.
       ''' </summary>
       Protected Sub ErrorFixingCompilerError(ByVal msg As String)
           RaiseConversionEvent(ConversionEventType.ErrorFixingCompilerError, Me, Nothing, msg)
       End Sub

#End Region

   End Class
