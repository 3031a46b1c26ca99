''' <summary>
''' Fixes CS1503 argument type mismatches. The two-argument constructor calls ParseTypes, which
''' reads the from and to types and their ref and out markers from the error text into the
''' properties. FixLine isolates the argument at the column with ArgLength. It then either passes a
''' new temporary through out or ref, declaring it on a target line inserted before the current one,
''' or wraps the argument with ConvertToType.
''' </summary>
Public Class CompilerErrorCS1503
    Inherits vbtocsbase.CompilerError

    ''' <summary>
    ''' These six fields hold what ParseTypes reads. They keep their defaults (Nothing or False)
    ''' when the parameterless constructor is used or the error text lacks the expected phrases.
    ''' </summary>
    Private m_FromType As String
    Private m_ToType As String
    Private m_FromTypeIsRef As Boolean
    Private m_ToTypeIsRef As Boolean
    Private m_FromTypeIsOut As Boolean
    Private m_ToTypeIsOut As Boolean

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As vbtocsbase.VBProjectFile)
        MyBase.New(ce, project)
        ' FixLine reads FromType.Length, so it depends on the types this call fills in.
        ParseTypes()
    End Sub

    Public Property FromType() As String
        Get
            Return m_FromType
        End Get
        Set(ByVal Value As String)
            m_FromType = Value
        End Set
    End Property

    Public Property ToType() As String
        Get
            Return m_ToType
        End Get
        Set(ByVal Value As String)
            m_ToType = Value
        End Set
    End Property

    Public Property FromTypeIsRef() As Boolean
        Get
            Return m_FromTypeIsRef
        End Get
        Set(ByVal Value As Boolean)
            m_FromTypeIsRef = Value
        End Set
    End Property

    Public Property ToTypeIsRef() As Boolean
        Get
            Return m_ToTypeIsRef
        End Get
        Set(ByVal Value As Boolean)
            m_ToTypeIsRef = Value
        End Set
    End Property

    Public Property FromTypeIsOut() As Boolean
        Get
            Return m_FromTypeIsOut
        End Get
        Set(ByVal Value As Boolean)
            m_FromTypeIsOut = Value
        End Set
    End Property

    Public Property ToTypeIsOut() As Boolean
        Get
            Return m_ToTypeIsOut
        End Get
        Set(ByVal Value As Boolean)
            m_ToTypeIsOut = Value
        End Set
    End Property

    Protected Overrides Function FixLine() As String
        Dim argLine As String
        Dim afterLine As String
        Dim beforeLine As String
        Dim idx As Integer

        ' The names are swapped: beforeLine receives the text after the column and afterLine the
        ' text before it, and the rest of FixLine keeps that meaning.
        beforeLine = LineAfterColumn()
        afterLine = LineBeforeColumn()

        ' Here a cast at the column is pulled into the argument. For example, "int)x, y)" after
        ' "Foo((" becomes "(int)x, y)" after "Foo(".
        If Left(beforeLine, FromType.Length + 1) = FromType & ")" Then
            beforeLine = "(" & beforeLine
            afterLine = Left(afterLine, afterLine.Length - 1)
        End If

        ' With "(int)x, y)", ArgLength stops at the top-level comma, so argLine is "(int)x" and
        ' idx is 6.
        idx = ArgLength(beforeLine)
        argLine = Left(beforeLine, idx)

        ' Detects an argument wrapped in its own parentheses inside a list, such as "Foo(a, ("
        ' before it and "x), b)" after it. The pair is removed, giving "Foo(a, " and "x, b)".
        If (beforeLine.Length > argLine.Length _
        AndAlso Mid(beforeLine, argLine.Length + 1, 1) = ")" _
        AndAlso afterLine.Length > 0 _
        AndAlso Right(afterLine, 1) = "(") _
        AndAlso (Mid(beforeLine, argLine.Length + 1, 2) = ")," _
        Or Right(afterLine, 2) = ",(" _
        Or Right(afterLine, 3) = ", (") Then

            beforeLine = argLine & Right(beforeLine, beforeLine.Length - idx - 1)
            afterLine = Left(afterLine, afterLine.Length - 1)
        End If

        Dim methodName As String

        methodName = afterLine

        Dim line As TargetLine
        Dim tmpVarLine As TargetLine
        Dim tmpVar As String
        Dim tmpVarArg As String

        ' For an out parameter, the argument is replaced by "out" and a temporary, and "ToType
        ' temp = argument;" is inserted as a new target line in front of the current one.
        If ToTypeIsOut Then
            If FromType = "<null>" Then
                tmpVar = TargetLine.MakeTempVarName("null_" & ToType)
            Else
                tmpVar = TargetLine.MakeTempVarName("temp_" & Me.ToType)
            End If

            methodName = methodName & "out " & tmpVar & Right(beforeLine, beforeLine.Length - idx)
            line = New TargetLine(ToType & " " & tmpVar & " = " & argLine & ";", TargetLine.LogicalLine)
            ' The four link updates must keep this order, because the old previous line is reached
            ' through TargetLine.PreviousTargetLine before the last assignment overwrites it.
            line.PreviousTargetLine = TargetLine.PreviousTargetLine
            line.NextTargetLine = TargetLine
            TargetLine.PreviousTargetLine.NextTargetLine = line
            TargetLine.PreviousTargetLine = line
            VBFile.TargetLines.PackLines()
            Fixed = True
            Return methodName
        End If

        If FromType = "<null>" And ToTypeIsRef Then
            tmpVar = TargetLine.MakeTempVarName("null_" & ToType)
            methodName = methodName & "ref " & tmpVar & Right(beforeLine, beforeLine.Length - idx)
            tmpVarLine = New TargetLine(ToType & " " & tmpVar & " = null;", TargetLine.LogicalLine)
            ' The declaration is inserted only when the line just before it does not already have
            ' identical text.
            If TargetLine.PreviousTargetLine.Text <> tmpVarLine.Text Then
                tmpVarLine.PreviousTargetLine = TargetLine.PreviousTargetLine
                tmpVarLine.NextTargetLine = TargetLine
                TargetLine.PreviousTargetLine.NextTargetLine = tmpVarLine
                TargetLine.PreviousTargetLine = tmpVarLine
                VBFile.TargetLines.PackLines()
            End If
            Fixed = True
            Return methodName
        End If

        If ToTypeIsRef Then
            tmpVar = TargetLine.MakeTempVarName("temp_" & ToType)
            tmpVarArg = argLine
            If FromTypeIsRef Then
                ' A leading "ref " (four characters) is stripped, so "ref x" initialises the
                ' temporary from "x".
                tmpVarArg = Right(argLine, argLine.Length - 4)
            End If
            tmpVarLine = New TargetLine(ToType & " " & tmpVar & " = " & tmpVarArg & ";", TargetLine.LogicalLine)
            If TargetLine.PreviousTargetLine.Text <> tmpVarLine.Text Then
                tmpVarLine.PreviousTargetLine = TargetLine.PreviousTargetLine
                tmpVarLine.NextTargetLine = TargetLine
                TargetLine.PreviousTargetLine.NextTargetLine = tmpVarLine
                TargetLine.PreviousTargetLine = tmpVarLine
                VBFile.TargetLines.PackLines()
            End If
            methodName = methodName & "ref " & tmpVar & Right(beforeLine, beforeLine.Length - idx)
            Fixed = True
            Return methodName
        End If

        methodName = afterLine & ConvertToType(argLine, Me.ToType, Me.FromType) & Right(beforeLine, beforeLine.Length - idx)
        Fixed = True

        Return methodName
    End Function

    ''' <summary>
    ''' Counts the characters of the first argument in s. It stops at a comma at depth zero or at a
    ''' ")" that closes a parenthesis opened before s. Nested parentheses and any commas inside them
    ''' are counted, and an empty string gives 0.
    ''' </summary>
    Private Function ArgLength(ByVal s As String) As Integer
        Dim i As Integer
        Dim parensDepth As Integer
        Dim argLen As Integer

        parensDepth = 0
        argLen = 0
        For i = 0 To s.Length - 1
            Select Case s.Chars(i)
                Case "("c
                    parensDepth = parensDepth + 1
                    argLen = argLen + 1
                Case ")"c
                    parensDepth = parensDepth - 1
                    If parensDepth = -1 Then
                        Exit For
                    End If
                    argLen = argLen + 1
                Case ","c
                    If parensDepth = 0 Then
                        Exit For
                    End If
                    argLen = argLen + 1
                Case Else
                    argLen = argLen + 1
            End Select
        Next i
        Return argLen
    End Function

    Public Function ArgumentNumber() As Integer
        Return CInt(ErrorTextWord(1))
    End Function

    Public Sub ParseTypes()
        Dim fromName As String
        Dim start As Integer
        Dim finish As Integer
        Dim errText As String
        Dim toName As String

        errText = ErrorText()
        start = InStr(errText, "cannot convert from")
        If start = 0 Then
            Exit Sub
        End If

        finish = InStr(errText, "' to '")
        If finish = 0 Then
            Exit Sub
        End If

        ' "cannot convert from" is 19 characters, so start + 21 also skips the space and the
        ' opening quote, and the from name ends before the quote at finish. finish + 6 skips "' to
        ' '", and the to name drops the last character of the text.
        fromName = Mid(errText, start + 21, finish - start - 21)
        toName = Mid(errText, finish + 6, errText.Length - finish - 6)

        ' Prefixes are stripped only from names longer than four characters. "ref " is tested
        ' before "out ", so a name loses at most one of each, in that order.
        If fromName.Length > 4 Then
            If Left(fromName, 4) = "ref " Then
                FromTypeIsRef = True
                fromName = Right(fromName, fromName.Length - 4)
            End If
            If Left(fromName, 4) = "out " Then
                FromTypeIsOut = True
                fromName = Right(fromName, fromName.Length - 4)
            End If
        End If

        If toName.Length > 4 Then
            If Left(toName, 4) = "ref " Then
                ToTypeIsRef = True
                toName = Right(toName, toName.Length - 4)
            End If
            If Left(toName, 4) = "out " Then
                ToTypeIsOut = True
                toName = Right(toName, toName.Length - 4)
            End If
        End If
        ' For example, "cannot convert from 'int' to 'ref string'" gives FromType "int", ToType
        ' "string" and ToTypeIsRef True.
        Me.FromType = fromName
        Me.ToType = toName
    End Sub

    Public Overrides Function ErrorNumber() As String
        Return "CS1503"
    End Function
End Class
