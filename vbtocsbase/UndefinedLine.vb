' Holds a logical line before it is classified. The three-argument constructor links it into the
' doubly linked chain of lines and picks its parent from the previous line. ClassifyLine passes it
' to LineClassifier to get a specific line type, and ToCSharp emits its tokens' translations
' followed by a semicolon.
Imports System
Public Class UndefinedLine
    Inherits LogicalLine


    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal vbFile As VBFile, ByVal physicalLine As PhysicalLine)
        MyBase.New(vbFile, physicalLine)
    End Sub


    Public Sub New(ByVal vbFile As VBFile, ByVal previousLine As LogicalLine, ByVal physicalLine As PhysicalLine)
        MyBase.New(vbFile, physicalLine)
        Me.PreviousLogicalLine = previousLine
        ' the next two lines work together.

        If Not IsNothing(Me.PreviousLogicalLine) Then Me.PreviousLogicalLine.NextLogicalLine = Me
        ' the previous logical line is already set
        ' determine who the parent is.
        If IsNothing(previousLine) Then
            Me.Parent = Nothing
        Else
            ' A line after an aggregate, block-opening line becomes that line's child, except
            ' after a MustOverride member, which has no body, so the new line shares that member's
            ' parent. Example: after Class Foo the parent is Foo; after MustOverride Sub Bar it is
            ' Bar's parent.
            If previousLine.IsAggregateLogicalLine Then
                If previousLine.IsNamedAggregateLogicalLine Then
                    ' check for MustOverride on named aggregate lines
                    If CType(previousLine, NamedAggregrateLogicalLine).Modifiers.IsMustOverride Then
                        Me.Parent = previousLine.Parent
                    Else
                        Me.Parent = CType(previousLine, AggregateLogicalLine)
                    End If
                Else
                    Me.Parent = CType(previousLine, AggregateLogicalLine)
                End If
            Else
                ' After a non-aggregate line the new line is its sibling.
                Me.Parent = previousLine.Parent
            End If
        End If
    End Sub


    Public ReadOnly Property ClassifyLine() As LogicalLine
        Get
            Return LineClassifier.Classify(Me)
        End Get
    End Property


    Public Overrides ReadOnly Property ToCSharp() As String
        Get
            Dim s As String
            Dim t As Token

            s = ""
            For Each t In Me.Tokens.Contents
                s += t.ToCSharp
            Next
            s += ";"
            Return s
        End Get
    End Property

End Class
