Imports System.IO
Imports NUnit.Framework

''' <summary>
''' Gives the test process an event log and an HKLM of its own, and runs the built programs under
''' Mono, each with its own HOME (HKCU), HKLM and event log.
''' </summary>
<SetUpFixture>
Public Class Programs

    Public Shared ProcessFolder As String

    <OneTimeSetUp>
    Public Sub KeepStoresApart()
        ProcessFolder = NewFolder()
        Environment.SetEnvironmentVariable("MONO_EVENTLOG_TYPE", "local:" & Path.Combine(ProcessFolder, "ev"))
        Environment.SetEnvironmentVariable("MONO_REGISTRY_PATH", Path.Combine(ProcessFolder, "reg"))
    End Sub

    Public Shared Function NewFolder() As String
        Dim sFolder As String = Path.Combine(Path.GetTempPath(), "vbtests", Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(sFolder)
        Return sFolder
    End Function

    ''' <summary>Runs the program and fails unless it closes by itself.</summary>
    Public Shared Sub Run(ByVal sExe As String, ByVal sFolder As String, ByVal ParamArray args As String())
        Dim sArgs As String = String.Concat(args.Select(Function(a) " """ & a & """"))
        Dim psi As New ProcessStartInfo("mono", """" & Path.Combine(TestContext.CurrentContext.TestDirectory, sExe) & """" & sArgs)
        psi.UseShellExecute = False
        psi.EnvironmentVariables("HOME") = sFolder
        psi.EnvironmentVariables("MONO_REGISTRY_PATH") = Path.Combine(sFolder, "reg")
        psi.EnvironmentVariables("MONO_EVENTLOG_TYPE") = "local:" & Path.Combine(sFolder, "ev")
        psi.EnvironmentVariables("MONO_IOMAP") = "all"
        Using p As Process = Process.Start(psi)
            If Not p.WaitForExit(60000) Then p.Kill()
            Assert.That(p.HasExited AndAlso p.ExitCode = 0, [Is].True, sExe & " did not close by itself")
        End Using
    End Sub

    ''' <summary>All entries of the Application log kept in sFolder.</summary>
    Public Shared Function EventLogText(ByVal sFolder As String) As String
        Dim sLog As String = Path.Combine(sFolder, "ev", "Application")
        If Not Directory.Exists(sLog) Then Return ""
        Return String.Join(vbLf, Directory.GetFiles(sLog, "*.log").Select(Function(f) File.ReadAllText(f)))
    End Function

End Class
