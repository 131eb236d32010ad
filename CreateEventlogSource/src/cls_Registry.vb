Imports Microsoft.Win32

''' <summary>
''' Reads and writes string values in the registry, below one of the registry's root keys.
''' </summary>
Public Class cls_Registry

    Public Enum ERegistryPossibleRoots
        HKEY_CURRENT_USER = RegistryHive.CurrentUser
    End Enum

    ''' <summary>Returns the value, or sDefault when the key or the value is missing.</summary>
    Public Function QueryValue(ByVal eRoot As ERegistryPossibleRoots, ByVal sSubKey As String, ByVal sValueName As String, ByVal sDefault As String) As String
        Using key As RegistryKey = RegistryKey.OpenBaseKey(eRoot, RegistryView.Default).OpenSubKey(sSubKey)
            If key Is Nothing Then Return sDefault
            Return key.GetValue(sValueName, sDefault).ToString
        End Using
    End Function

    ''' <summary>Writes the value, creating the key when it is missing. Returns False on failure.</summary>
    Public Function CreateValue(ByVal eRoot As ERegistryPossibleRoots, ByVal sSubKey As String, ByVal sValueName As String, ByVal sValue As String) As Boolean
        Try
            Using key As RegistryKey = RegistryKey.OpenBaseKey(eRoot, RegistryView.Default).CreateSubKey(sSubKey)
                key.SetValue(sValueName, sValue)
            End Using
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

End Class
