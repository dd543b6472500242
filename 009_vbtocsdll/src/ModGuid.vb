' Looks up a type library GUID under HKEY_CLASSES_ROOT\TypeLib, gathers the default values of that
' key and all its subkeys recursively, and returns the first one that names an existing file; a
' missing key, no match or any error gives an empty string.
Imports Microsoft.Win32
Imports System.IO
Module ModGuid

  Private Function GetValues(r As RegistryKey) As ArrayList
    Dim result As New ArrayList
    Try
      result.Add(r.GetValue(""))

      For Each s As String In r.GetSubKeyNames()
        Using x As RegistryKey = r.OpenSubKey(s)
          For Each t As String In GetValues(x)
            result.Add(t)
          Next
        End Using
      Next
      Return result
    Catch ex As Exception
      Return result
    End Try
  End Function

  Public Function GetTypeLibNameForGuid(guid As String) As String
    Try
      Dim r As RegistryKey = Registry.ClassesRoot.OpenSubKey("TypeLib")
      If IsNothing(r) Then
        Return ""
      End If
      Using tl As RegistryKey = r
        r = tl.OpenSubKey(guid)
      End Using
      If Not IsNothing(r) Then
        Using r

          For Each s As String In GetValues(r)
            If File.Exists(s) Then
              Return s
            End If
          Next
        End Using
      End If
      Return ""
    Catch ex As Exception
      Return ""
    End Try
  End Function

End Module
