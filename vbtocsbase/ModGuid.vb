' Finds a type library file from its GUID in the registry. GetTypeLibNameForGuid opens
' HKEY_CLASSES_ROOT\TypeLib\<guid>. GetValues then collects the default value of that key and of
' every key beneath it, recursively. The first collected value naming an existing file is
' returned, and an empty string otherwise.
Option Explicit On
Option Strict On

Imports Microsoft.Win32

Module ModGuid
#Region "GetValues"
    Private Function GetValues(ByVal r As RegistryKey) As ArrayList
        Dim valuesToReturn As New ArrayList

        Try
            ''First, add all of the values from this key
            ''add the deafult
            valuesToReturn.Add(r.GetValue(""))

            ''add the values of all of the subkeys
            For Each subkeyname As String In r.GetSubKeyNames
                Dim subkey As RegistryKey = r.OpenSubKey(subkeyname)
                For Each v As String In GetValues(subkey)
                    valuesToReturn.Add(v)
                Next
                ' Each subkey is closed once its whole subtree has been read.
                subkey.Close()
            Next

            Return valuesToReturn
        Catch e As Exception
            ' On an error, the values gathered so far are still returned rather than discarded.
            HandleException(e)
            Return valuesToReturn
        End Try
    End Function
#End Region

#Region "GetTypeLibNameForGuid"
    Public Function GetTypeLibNameForGuid(ByVal guid As String) As String
        Try
            Dim tykey As RegistryKey = Registry.ClassesRoot.OpenSubKey("TypeLib")
            If IsNothing(tykey) Then
                Return ""
            End If


            Dim typekey As RegistryKey = tykey.OpenSubKey(guid)
            If Not IsNothing(typekey) Then
                Dim l As ArrayList = GetValues(typekey)

                For Each s As String In l
                    ' Candidates are tried in collection order. Values that are not file paths, or
                    ' are Nothing, simply fail this test.
                    If System.IO.File.Exists(s) Then
                        Return s
                    End If
                Next
            End If

            Return ""
        Catch e As Exception
            HandleException(e)
            Return ""
        End Try
    End Function
#End Region

End Module
