' Describes one reference of a project and loads the assembly behind it for reflection. Plain
' references are loaded by name. References carrying a Guid are resolved to an interop assembly
' file, which is generated from the type library when none is found. The result is cached in
' m_ExternalAssembly, so after a successful load later reads do no file work. Project must be set
' before Assembly is read for a Guid reference, because its Directory and ImportDefinitions are
' used.
Option Explicit On 
Option Strict On

Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms

Public Class AssemblyReference
  Inherits VBConverterObject

  Private m_Name As String
  Private m_AssemblyName As String
  Private m_HintPath As String
  Private m_project As VBProjectFile
  Private m_ExternalAssembly As ExternalAssembly

  Private m_Guid As String
  Private m_VersionMajor As String
  Private m_VersionMinor As String
  Private m_Lcid As String
  Private m_WrapperTool As String

  Public Property [Guid]() As String
    Get
      Return m_Guid
    End Get
    Set(ByVal Value As String)
      m_Guid = Value
    End Set
  End Property

  Public Property VersionMajor() As String
    Get
      Return m_VersionMajor
    End Get
    Set(ByVal Value As String)
      m_VersionMajor = Value
    End Set
  End Property

  Public Property VersionMinor() As String
    Get
      Return m_VersionMinor
    End Get
    Set(ByVal Value As String)
      m_VersionMinor = Value
    End Set
  End Property

  Public Property Lcid() As String
    Get
      Return m_Lcid
    End Get
    Set(ByVal Value As String)
      m_Lcid = Value
    End Set
  End Property

  Public Property WrapperTool() As String
    Get
      Return m_WrapperTool
    End Get
    Set(ByVal Value As String)
      m_WrapperTool = Value
    End Set
  End Property

#Region "Public Properties"

  Public Property Name() As String
    Get
      Return m_Name
    End Get
    Set(ByVal Value As String)
      m_Name = Value
    End Set
  End Property

  Public Property AssemblyName() As String
    Get
      Return m_AssemblyName
    End Get
    Set(ByVal Value As String)
      m_AssemblyName = Value
    End Set
  End Property

  Public Property HintPath() As String
    Get
      Return m_HintPath
    End Get
    Set(ByVal Value As String)
      m_HintPath = Value
    End Set
  End Property

  Public Property Project() As VBProjectFile
    Get
      Return m_project
    End Get
    Set(ByVal Value As VBProjectFile)
      m_project = Value
    End Set
  End Property

  Public ReadOnly Property Assembly() As ExternalAssembly
    Get
      Dim strPath As String
      Dim strLocalPath As String
      If IsNothing(m_ExternalAssembly) Then
        Dim mexternal As System.Reflection.Assembly
        ' A Nothing Guid marks a plain reference, loaded through the partial-name lookup on Name.
        If IsNothing(Me.Guid) Then
          mexternal = System.Reflection.Assembly.LoadWithPartialName(Me.Name)
        Else
          ' References wrapped by aximp are also registered once in the project's import
          ' definitions, keyed and valued by their own name.
          If m_WrapperTool = "aximp" AndAlso Not m_project.ImportDefinitions.ContainsKey(Me.Name) Then
            m_project.ImportDefinitions.Add(Me.Name, Me.Name)
          End If
          ' For a name AxFoo, the loader looks for bin\AxInterop.Foo.dll. If that file exists and
          ' bin\Interop.Foo.dll also exists, the interop file is copied beside the application
          ' when it is not already there. In both cases the AxInterop file is the one loaded.
          If m_WrapperTool = "aximp" AndAlso Microsoft.VisualBasic.Left(Me.Name, 2).ToUpper = "AX" Then
            strLocalPath = m_project.Directory & "\bin\" & "AxInterop." & Right(Me.Name, Me.Name.Length - 2) & ".dll"
            If File.Exists(strLocalPath) Then
              Dim strLocalInteropPath As String
              Dim strInteropPath As String
              strLocalInteropPath = m_project.Directory & "\bin\" & "Interop." & Right(Me.Name, Me.Name.Length - 2) & ".dll"
              If Not File.Exists(strLocalInteropPath) Then
                GoTo usestrpath
              End If
              strInteropPath = Application.StartupPath & "\" & "Interop." & Right(Me.Name, Me.Name.Length - 2) & ".dll"
              If Not File.Exists(strInteropPath) Then
                File.Copy(strLocalInteropPath, strInteropPath)
              End If
              GoTo usestrpath
            End If
          End If
          ' Otherwise the interop file under the project's bin folder is preferred. Failing that,
          ' a folder named by the Guid under the application data path is used, and the type
          ' library named by GetTypeLibNameForGuid is converted into Name.dll there if that file
          ' is not yet present.
          strLocalPath = m_project.Directory & "\bin\" & "Interop." & Me.Name & ".dll"
          If Not File.Exists(strLocalPath) Then
            strPath = ApplicationDataPath() & Me.Guid & "\"
            If Not Directory.Exists(strPath) Then
              Directory.CreateDirectory(strPath)
            End If
            strLocalPath = strPath & Me.Name & ".dll"
            If Not File.Exists(strLocalPath) Then
              Dim tli As TypeLibImporter
              Dim TypeLibName As String
              TypeLibName = GetTypeLibNameForGuid(Me.Guid)
              ' An unresolved type library name returns Nothing and caches nothing, so the next
              ' read tries again.
              If TypeLibName = "" Then
                Return Nothing
              End If
              tli = New TypeLibImporter(TypeLibName)
              If IsNothing(tli) Then
                Return Nothing
              End If
              tli.ConvertToAssembly(Me.Name & ".dll", strPath)
            End If
          End If
usestrpath:
          mexternal = System.Reflection.Assembly.LoadFile(strLocalPath)
          If IsNothing(mexternal) Then
            Diagnostics.Debugger.Break()
          End If
        End If

        m_ExternalAssembly = New ExternalAssembly(mexternal)
      End If
      Return m_ExternalAssembly
    End Get
  End Property

#End Region

End Class
