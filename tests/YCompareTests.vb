Imports System.IO
Imports Microsoft.Win32
Imports NUnit.Framework
Imports YCompare

<TestFixture>
Public Class YCompareTests

    <Test>
    Public Sub WithExcel64_The64BitAddInIsOpened_AndTheProgramCloses()
        Dim sFolder As String = Programs.NewFolder()
        ' ExcelStandIn.exe runs first with the same folder, so whatever it leaves under that
        ' folder's HOME, registry and event log is already there when YCompare.exe starts.
        Programs.Run("ExcelStandIn.exe", sFolder, "64", sFolder)
        Dim sIniFolder As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "AdvancedReportV2")
        Dim sIni As String = Path.Combine(sIniFolder, "AdvancedReportV2.ini")
        ' The existing machine-wide ini text is kept so the Finally block can put it back; Nothing
        ' means no file existed, and the file is then deleted.
        Dim sKept As String = If(File.Exists(sIni), File.ReadAllText(sIni), Nothing)
        Directory.CreateDirectory(sIniFolder)
        File.WriteAllText(sIni, "[Settings]" & vbLf & "AppFolder=" & sFolder & vbLf)
        Try
            Programs.Run("YCompare.exe", sFolder)
        Finally
            If sKept Is Nothing Then File.Delete(sIni) Else File.WriteAllText(sIni, sKept)
        End Try
        Dim sOpened As String = Path.Combine(sFolder, "opened.log")
        ' Polls every 100 ms for up to 10 s; until opened.log exists it reads as an empty string.
        Assert.That(New Constraints.ActualValueDelegate(Of String)(Function() If(File.Exists(sOpened), File.ReadAllText(sOpened).Trim, "")), _
                    [Is].EqualTo("Excel stand-in opened YCompare-AddIn64-packed.xll").After(10000, 100))
    End Sub

    <Test>
    Public Sub IstExcel64Bit_ReadsTheMachineFromTheHeaderOfTheRegisteredExcel()
        ' The trailing slash lets the file name be joined by plain concatenation below.
        Dim sFolder As String = Programs.NewFolder() & "/"
        Registry.SetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\Windows\CurrentVersion\App Paths\excel.exe", "Path", sFolder)
        ' Each triple holds the machine field low byte first, then the expected result; {&H64,
        ' &H86, 1} is machine 8664 and expects 1.
        For Each machine As Integer() In {({&H64, &H86, 1}), ({&H4C, &H1, 0}), ({&HC4, &H1, 0})}
            Dim header(&H9F) As Byte
            header(0) = &H4D : header(1) = &H5A : header(&H80) = &H50 : header(&H81) = &H45
            ' The machine bytes sit four bytes after the signature written at &H80.
            header(&H84) = machine(0) : header(&H85) = machine(1)
            File.WriteAllBytes(sFolder & "EXCEL.EXE", header)
            ' Hex of the high byte then the low byte prints the machine as 8664 or 14C.
            Assert.That(mod_function.fkt_IstExcel64Bit(), [Is].EqualTo(machine(2)), "machine " & Hex(machine(1)) & Hex(machine(0)))
        Next
    End Sub

    <Test>
    Public Sub IsValidIP_TakesAFirstPartFrom1_NotFrom0()
        Assert.That(mod_function.IsValidIP("9.1.2.3"), [Is].True)
        Assert.That(mod_function.IsValidIP("0.1.2.3"), [Is].False)
    End Sub

    <Test>
    Public Sub INIRead_FindsTheKeyInItsSection_ElseGivesTheDefault()
        Dim fu As New cls_FileUtilities
        Dim sIni As String = Path.Combine(Programs.NewFolder(), "test.ini")
        ' The [Other] section holds the same key so that a match there fails, and the Settings
        ' line differs in case and spacing.
        File.WriteAllLines(sIni, {"[Other]", "AppFolder=wrong", "[Settings]", "appfolder = /opt/app"})
        Assert.That(fu.INIRead(sIni, "Settings", "AppFolder", "x"), [Is].EqualTo("/opt/app"))
        Assert.That(fu.INIRead(sIni, "Settings", "Lang.File", "x"), [Is].EqualTo("x"))
        Assert.That(fu.INIRead(sIni & ".missing", "Settings", "AppFolder", "x"), [Is].EqualTo("x"))
    End Sub

    <Test>
    Public Sub AddBackSlash_AddsOnlyAMissingOne()
        Dim fu As New cls_FileUtilities
        Assert.That(fu.AddBackSlash("C:\App"), [Is].EqualTo("C:\App\"))
        Assert.That(fu.AddBackSlash("C:\App\"), [Is].EqualTo("C:\App\"))
    End Sub

End Class
