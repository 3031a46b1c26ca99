''' <summary>
''' Common base for routine declaration lines; it holds per-routine state and links overriding
''' methods across a class hierarchy. The constructor renames a routine that has the same name as
''' its enclosing type and records a conversion problem. PopulateMethodOverrides registers an
''' Overrides routine with the nearest base-class method of the same name. ProcessMethodOverrides
''' later uses those links to force implementing, overriding and overridden methods public. Helper
''' functions scan AllLogicalLines for static variables, labels and On Error GoTo lines.
''' </summary>
Public MustInherit Class RoutineLineAbstract
  Inherits NamedAggregrateLogicalLine

#Region "Constructors"

  Public Sub New()
    MyBase.New()
  End Sub 'New

  Public Sub New(ByVal ul As UndefinedLine)
    MyBase.New(ul)
    ' A routine with the same name as its enclosing type gets its name token renamed, and a
    ' MemberNamesSameAsEnclosingType problem is recorded for it.
    If Name.SameNameAsEnclosingType Then
      Name.RenameToken()
      AddConversionProblem(New MemberNamesSameAsEnclosingType(Me))
    End If
  End Sub 'New

#End Region

#Region "Properties"

  ''' <summary>
  ''' StaticVariablesToCSharp returns an empty string unless this flag is True.
  ''' </summary>
  Private m_HasStaticVariables As Boolean
  Public Property HasStaticVariables() As Boolean
    Get
      Return m_HasStaticVariables
    End Get
    Set(ByVal Value As Boolean)
      m_HasStaticVariables = Value
    End Set
  End Property

  ''' <summary>
  ''' CheckForExternalRoutine sets this flag from the declaration's leading attribute.
  ''' </summary>
  Private m_IsExternalRoutine As Boolean
  Public Property IsExternalRoutine() As Boolean
    Get
      Return m_IsExternalRoutine
    End Get
    Set(ByVal Value As Boolean)
      m_IsExternalRoutine = Value
    End Set
  End Property

#Region "SynclockCount"

  Private m_SynclockCount As Integer = 0
  Public Property SynclockCount() As Integer
    Get
      Return m_SynclockCount
    End Get
    Set(ByVal Value As Integer)
      m_SynclockCount = Value
    End Set
  End Property

#End Region

#End Region

#Region "Methods"

  Public Overrides Function IsRoutineLineAbstract() As Boolean
    Return True
  End Function

#End Region

  ''' <summary>
  ''' Lists the routines that override this one; the PopulateMethodOverrides calls of subclass
  ''' routines add to it.
  ''' </summary>
  Private m_MethodOverrides As LogicalLineCollection
#Region "Methods"

  Public Property MethodOverrides() As LogicalLineCollection
    Get
      ' The collection is created on first read, so callers can Add to it without a null check.
      If IsNothing(m_MethodOverrides) Then
        m_MethodOverrides = New LogicalLineCollection
      End If
      Return m_MethodOverrides
    End Get
    Set(ByVal Value As LogicalLineCollection)
      m_MethodOverrides = Value
    End Set
  End Property 'MethodOverrides

#End Region

#Region "TokenProperties"

  Public ReadOnly Property IsOverrides() As Boolean
    Get
      Return Modifiers.IsOverrides
    End Get
  End Property 'IsOverrides

  Public ReadOnly Property IsOverridable() As Boolean
    Get
      Return Modifiers.IsOverridable
    End Get
  End Property 'IsOverridable

  Public ReadOnly Property IsMustOverride() As Boolean
    Get
      Return Modifiers.IsMustOverride
    End Get

  End Property 'IsMustOverride

#End Region

#Region "Routines"

  Public Overrides ReadOnly Property TakesArguments() As Boolean
    Get
      Return True
    End Get

  End Property

  Public Sub PopulateMethodOverrides()
    ' Only Overrides routines are registered, and nothing happens outside a class. From there the
    ' walk goes up through the superclasses.
    If Not IsOverrides Then Return
    Dim c As ClassLine = Me.ContainingClassLine()
    If IsNothing(c) Then Return

    Dim s As IClassDefinition = c.Superclass()
    While Not IsNothing(s)
      ' Superclasses that are not ClassLine are skipped, but the walk continues above them. The
      ' first class with an overridable method of the same name receives this routine, and the
      ' search stops.
      If s.Self.IsClassLine() Then
        c = CType(s.Self, ClassLine)
        Dim f As RoutineLineAbstract = c.Identifiers.OverridableMethodNamed(Name.Value)
        If Not IsNothing(f) Then
          f.MethodOverrides.Add(Me)
          Exit While
        End If
      End If
      s = s.Superclass()
    End While
  End Sub

  Protected Function StaticVariablesToCSharp() As String
    ' Each static local in the routine is renamed through RenameForShared, and its C# declaration
    ' is added on its own line.
    If Not HasStaticVariables Then Return ""
    Dim s As String = ""
    Dim l As LogicalLine
    Dim v As VariableDeclarationLine
    For Each l In AllLogicalLines.Contents
      If l.IsVariableDeclarationLine() Then
        v = CType(l, VariableDeclarationLine)
        If v.IsStatic Then
          CType(l, VariableDeclarationLine).RenameForShared()
          s &= v.ToCSharp & vbCrLf
        End If
      End If
    Next l

    Return s
  End Function

  Public Sub ProcessMethodOverrides()
    ' Only routines with an Implements clause are processed. The routine itself is forced public
    ' unless it is an interface member.
    If [Implements].ContentsCount = 0 Then Return

    If Not IsInterfaceMemberLine Then
      Modifiers.ForcePublic()
    End If

    Dim l, m As RoutineLineAbstract
    'Case MemberMember
    For Each m In MethodOverrides.Contents
      If Not m.IsInterfaceMemberLine Then
        m.Modifiers.ForcePublic()
      End If
    Next m

    Dim c As ClassLine = Me.ContainingClassLine
    If IsNothing(c) Then Return
    Dim s As IClassDefinition = c.Superclass
    Dim ls As LogicalLineCollection
    'Case BaseMember
    While Not IsNothing(s)
      If s.Self.IsClassLine Then
        c = CType(s.Self, ClassLine)
        ' In each ancestor class, every method with this name, and each of its recorded overrides,
        ' is forced public as well.
        ls = c.Identifiers.MethodsNamed(Name.Value)
        If Not IsNothing(ls) Then
          For Each l In ls.Contents
            If Not l.IsInterfaceMemberLine Then
              l.Modifiers.ForcePublic()
            End If
            For Each m In l.MethodOverrides.Contents
              If Not m.IsInterfaceMemberLine Then
                m.Modifiers.ForcePublic()
              End If
            Next m
          Next l
        End If
      End If
      s = s.Superclass
    End While

  End Sub 'ProcessMethodOverrides


  ''' <summary>
  ''' Collects the On Error GoTo label lines of the whole routine, in AllLogicalLines order.
  ''' </summary>
  Public Function OnErrorGotoLabelLines() As ArrayList
    Dim a As New ArrayList
    Dim l As LogicalLine
    For Each l In AllLogicalLines.contents
      If l.IsOnErrorGotoLabelLine Then
        a.Add(l)
      End If
    Next
    Return a
  End Function

  ''' <summary>
  ''' Collects the label lines of the whole routine, in AllLogicalLines order.
  ''' </summary>
  Public Function LabelLines() As ArrayList
    Dim a As New ArrayList
    Dim l As LogicalLine
    For Each l In AllLogicalLines.contents
      If l.IsLabelLine Then
        a.Add(l)
      End If
    Next
    Return a
  End Function

  Public Sub CheckForExternalRoutine()
    ' The routine is external only when the first token opens an attribute and the second,
    ' compared in uppercase, is DllImport, as in <DllImport(...)> Function F().
    If CType(Me.Tokens(0), Token).IsAttributeStartToken Then
      If CType(Me.Tokens(1), Token).Value.ToUpper = "DLLIMPORT" Then
        IsExternalRoutine = True
      Else
        IsExternalRoutine = False
      End If
    Else
      IsExternalRoutine = False
    End If
  End Sub

#End Region

End Class
