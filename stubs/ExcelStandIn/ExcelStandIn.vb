' Stand-in for Excel, a host program that is not rebuilt here. It installs a fake Excel into a folder:
' an EXCEL.EXE that is only a PE header saying 32-bit or 64-bit, registered in Mono's registry as
' Excel's App Path, and the two add-in files of YCompare as scripts that report which one was opened
' (on the terminal and in opened.log beside them).
' Use: mono ExcelStandIn.exe 32|64 <folder>
Imports System.IO
Imports Microsoft.Win32

Module ExcelStandIn

    Function Main(ByVal args As String()) As Integer
        If args.Length <> 2 OrElse (args(0) <> "32" And args(0) <> "64") Then
            Console.Error.WriteLine("Use: ExcelStandIn.exe 32|64 <folder>")
            Return 1
        End If
        Dim sFolder As String = Path.GetFullPath(args(1)).TrimEnd(Path.DirectorySeparatorChar) & Path.DirectorySeparatorChar
        Directory.CreateDirectory(sFolder)

        ' "MZ", e_lfanew at 0x3C pointing at 0x80, then "PE\0\0" and the machine: 0x8664 or 0x014C.
        Dim header(&H9F) As Byte
        header(0) = AscW("M"c) : header(1) = AscW("Z"c) : header(&H3C) = &H80
        header(&H80) = AscW("P"c) : header(&H81) = AscW("E"c)
        If args(0) = "64" Then header(&H84) = &H64 : header(&H85) = &H86 Else header(&H84) = &H4C : header(&H85) = &H1
        File.WriteAllBytes(sFolder & "EXCEL.EXE", header)
        Registry.SetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\Windows\CurrentVersion\App Paths\excel.exe", "Path", sFolder)

        For Each sAddIn As String In {"YCompare-AddIn-packed.xll", "YCompare-AddIn64-packed.xll"}
            File.WriteAllText(sFolder & sAddIn, "#!/bin/sh" & vbLf & _
                "echo 'Excel stand-in opened " & sAddIn & "' | tee -a '" & sFolder & "opened.log'" & vbLf)
            Process.Start("chmod", "+x '" & sFolder & sAddIn & "'").WaitForExit()
        Next
        Console.WriteLine("Excel stand-in (" & args(0) & "-bit) installed in " & sFolder)
        Return 0
    End Function

End Module
