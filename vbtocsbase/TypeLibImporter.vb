' Loads a COM type library from disk without registering it and converts it into a .NET interop
' assembly saved under the given name. ConvertToAssembly calls LoadTypeLibEx in oleaut32 to fill
' the tlb field, then passes that library and an InnerSink to TypeLibConverter; when loading
' yields no library, nothing is written. The sink resolves no referenced libraries and ignores
' every importer event.
Imports System
Imports System.Runtime.InteropServices
Imports System.Reflection
Imports System.Reflection.Emit
Public Class TypeLibImporter

    Private typeLibFileName As String
    Private tlb As UCOMITypeLib = Nothing

    Public Declare Auto Sub LoadTypeLibEx Lib "oleaut32.dll" (ByVal strTypeLibName As String, ByVal regKind As REGKIND, ByRef TypeLib As UCOMITypeLib)


    Public Sub New(ByVal typLibfileName As String)
        typeLibFileName = typLibfileName
    End Sub

    Public Sub ConvertToAssembly(ByVal asmName As String, ByVal dirName As String)
        Dim asmBuilder As AssemblyBuilder
        LoadTypeLibEx(typeLibFileName, REGKIND.REGKIND_NONE, tlb)

        If tlb IsNot Nothing Then
            ' Convert
            Dim _typeLibConverter As New TypeLibConverter
            ' The directory and assembly name are joined with no separator, so dirName must
            ' already end with one.
            Dim fname As String = dirName & asmName
            asmBuilder = _typeLibConverter.ConvertTypeLibToAssembly(tlb, fname, 0, New InnerSink(), Nothing, Nothing, False)
            asmBuilder.Save(asmName)
        End If
    End Sub
    Private Class InnerSink
        Implements ITypeLibImporterNotifySink

        Public Overridable Function ResolveRef(ByVal typeLib As Object) As [Assembly] Implements ITypeLibImporterNotifySink.ResolveRef
            Return Nothing
        End Function

        Public Overridable Sub ReportEvent(ByVal eventKind As ImporterEventKind, ByVal eventCode As Integer, ByVal eventMsg As String) Implements ITypeLibImporterNotifySink.ReportEvent
        End Sub

    End Class

    Public Enum REGKIND
        REGKIND_DEFAULT = 0
        REGKIND_REGISTER = 1
        REGKIND_NONE = 2
    End Enum
End Class
