' Resolves a type library GUID registered under HKEY_CLASSES_ROOT\TypeLib to a file on disk. The
' lookup gathers default values beneath that GUID's key by a recursive walk, then returns the
' first value naming an existing file.
Imports Microsoft.Win32
Module ModGuid
    ''' <summary>
    ''' Depth-first, so a key's own default value precedes its subkeys' values; any exception
    ''' returns what was gathered so far.
    ''' </summary>
    Private Function GetValues(r As RegistryKey) As ArrayList
        Dim l As New ArrayList
        Try
            l.Add(r.GetValue(""))
            For Each s As String In r.GetSubKeyNames
                Using k2 As RegistryKey = r.OpenSubKey(s)
                    For Each tmp As String In GetValues(k2)
                        l.Add(tmp)
                    Next
                End Using
            Next
            Return l
        Catch ex As Exception
            Return l
        End Try
    End Function
    Public Function GetTypeLibNameForGuid(guid As String) As String
        Try
            Dim Key As RegistryKey = Registry.ClassesRoot.OpenSubKey("TypeLib")
            If IsNothing(Key) Then GetTypeLibNameForGuid = "" : Exit Function
            Dim Parent As RegistryKey = Key
            Key = Key.OpenSubKey(guid)
            Parent.Close()
            If Not IsNothing(Key) Then
                Dim l As ArrayList = GetValues(Key)
                Key.Close()
                ' Order follows subkey enumeration, so the first existing path wins; otherwise an
                ' empty string results.
                For Each s As String In l
                    If System.IO.File.Exists(s) Then
                        Return s
                    End If
                Next
            End If
            GetTypeLibNameForGuid = ""
        Catch ex As Exception
            GetTypeLibNameForGuid = ""
        End Try
    End Function
End Module
