''' <summary>
''' File helpers: reading INI files (in managed code, as GetPrivateProfileString reads them) and
''' path handling.
''' </summary>
Public Class cls_FileUtilities

    ''' <summary>
    ''' Returns the value of sKey in [sSection] of the INI file sFile, or sDefault when the file, the
    ''' section or the key is missing. Section and key names are compared without regard to case.
    ''' </summary>
    Public Function INIRead(ByVal sFile As String, ByVal sSection As String, ByVal sKey As String, ByVal sDefault As String) As String
        If Not FileExists(sFile) Then Return sDefault

        Dim sCurrentSection As String = ""
        For Each sLine As String In System.IO.File.ReadAllLines(sFile, System.Text.Encoding.Default)
            sLine = sLine.Trim
            If sLine.StartsWith("[") And sLine.EndsWith("]") Then
                sCurrentSection = sLine.Substring(1, sLine.Length - 2).Trim
            ElseIf String.Equals(sCurrentSection, sSection, StringComparison.OrdinalIgnoreCase) And sLine.Contains("=") Then
                Dim nPos As Integer = sLine.IndexOf("="c)
                If String.Equals(sLine.Substring(0, nPos).Trim, sKey, StringComparison.OrdinalIgnoreCase) Then
                    Return sLine.Substring(nPos + 1).Trim
                End If
            End If
        Next
        Return sDefault
    End Function

    ''' <summary>Returns sPath ending in a backslash, adding one where it is missing.</summary>
    Public Function AddBackSlash(ByVal sPath As String) As String
        If sPath.EndsWith("\") Then Return sPath
        Return sPath & "\"
    End Function

    Public Function FileExists(ByVal sPath As String) As Boolean
        Return System.IO.File.Exists(sPath)
    End Function

End Class
