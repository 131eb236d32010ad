' Startup and utility routines. fkt_MainRead first runs fkt_ReadVersion, which copies assembly
' facts into globals and builds and creates the all-users data folder, and then
' fkt_ReadRegistrySettings, which reads the ini file inside that folder, so the order matters.
' fkt_IstExcel64Bit finds Excel through the registry and scans its executable for one of two byte
' patterns. Reader failures go to fkt_Eventlog, which filters by gl_iEventlogRate; the remaining
' functions are independent helpers.
Imports System.IO
Imports Microsoft.Win32

Module mod_function

    Private clsFU As New cls_FileUtilities
    Private clsTAp As New clsThisApp       ' store the file and version information

    ''' <summary>
    ''' Inside this module, dy_sErrorMessage means this private field, not the public one of the
    ''' same name in mod_globalvar.
    ''' </summary>
    Dim dy_sErrorMessage As String = ""

    Public Function fkt_MainRead() As Boolean

        fkt_MainRead = True
        ' Must run before the next call, because it sets gl_sAppExename and
        ' gl_sPathAllUserApplication, from which the ini path is built.
        fkt_MainRead = fkt_ReadVersion()
        fkt_MainRead = fkt_ReadRegistrySettings(True)


    End Function

    ''' <summary>
    ''' Fills the name, version and PC-name globals from a new clsThisApp, then builds the all-users
    ''' data folder path and creates it if missing. The numeric labels let Err.Erl report where an
    ''' exception happened.
    ''' </summary>
    Public Function fkt_ReadVersion() As Boolean
        Dim clsTAp As clsThisApp
10:
        Try
20:
            fkt_ReadVersion = True
30:
            clsTAp = New clsThisApp()
40:
            gl_sAppExename = "AdvancedReportV2"
50:
            gl_sExeName = clsTAp.ExeName
60:
            gl_sPrgName = clsTAp.PrgName
70:
            gl_sExeVersion = clsTAp.ExeVersion       ' Exe File Version
80:
            gl_sLocalPCName = clsTAp.LocalPCName     ' PC name
90:
            gl_sPathAllUserApplication = System.Environment.GetFolderPath(System.Environment.SpecialFolder.CommonApplicationData)
100:
            ' The trailing backslash lets callers append file names directly, e.g.
            ' "C:\ProgramData" becomes "C:\ProgramData\AdvancedReportV2\".
            gl_sPathAllUserApplication = gl_sPathAllUserApplication & "\" & gl_sAppExename & "\"
110:
            If Not System.IO.Directory.Exists(gl_sPathAllUserApplication) = True Then
120:
                System.IO.Directory.CreateDirectory(gl_sPathAllUserApplication) ' Create All User Directory
130:
            End If

            fkt_ReadVersion = True

        Catch ex As Exception
150:
            ' Erl is the last numbered label passed, so a failure in CreateDirectory reports 120.
            dy_sErrorMessage = "Error line: " & Err.Erl.ToString
160:
            ' At priority Events0Main the entry is written at any rate of 0 or more except 3,
            ' where fkt_Eventlog writes only exact matches.
            Call fkt_Eventlog("AdvancedReportV2.mod_function.fkt_ReadVersion", dy_sErrorMessage & vbNewLine _
                              & ex.ToString, EventPriority.Events0Main, EventLogEntryType.Error)
            fkt_ReadVersion = False
        End Try

    End Function

    ''' <summary>
    ''' Reads the ini settings from the all-users data folder into globals and clears the demo flag.
    ''' Without fkt_ReadVersion first, the ini path reduces to ".ini". Returns False after logging
    ''' any exception.
    ''' </summary>
    Public Function fkt_ReadRegistrySettings(Optional ByVal bInit As Boolean = False) As Boolean


        Dim clsFU As cls_FileUtilities
10:
        Try
30:
            clsFU = New cls_FileUtilities
80:
            gl_bDemoVersion = False
260:
            gl_sIniFile = gl_sPathAllUserApplication & gl_sAppExename & ".ini"
            gl_sPathApplication = clsFU.INIRead(gl_sIniFile, "Settings", "AppFolder", "")
            ' Normalized with AddBackSlash so that file names, such as the add-ins in frm_main,
            ' can be appended directly.
            gl_sPathApplication = clsFU.AddBackSlash(gl_sPathApplication)
270:

            gl_sLanguageFile = clsFU.INIRead(gl_sIniFile, "Settings", "Lang.File", gl_sPathApplication & "english.lng")
275:
            gl_sDefaultviewer = clsFU.INIRead(gl_sIniFile, "Settings", "defaultviewer", "")
276:
            gl_sDefaultviewerMW = clsFU.INIRead(gl_sIniFile, "Settings", "defaultviewermw", "")

278:
            gl_bDebug = clsFU.FileExists(gl_sPathAllUserApplication & "debug.txt")

            fkt_ReadRegistrySettings = True

        Catch ex As Exception
290:
            dy_sErrorMessage = "Error line: " & Err.Erl.ToString
300:
            Call fkt_Eventlog("fkt_ReadRegistrySettings", dy_sErrorMessage & vbNewLine _
                              & ex.ToString, EventPriority.Events0Main, EventLogEntryType.Error)

310:
            fkt_ReadRegistrySettings = False
        End Try

    End Function

    ''' <summary>
    ''' Returns 1 if the 64-bit byte sequence is found first in Excel's executable. Returns 0 if the
    ''' 32-bit one is found first, if the App Paths key is missing, or if the scan ends without a
    ''' match, since an Integer function that falls off its end returns 0. The registered Path is
    ''' joined directly to "EXCEL.EXE".
    ''' </summary>
    Public Function fkt_IstExcel64Bit() As Integer

        'Es wird der Pfad zur exe-Datei von Excel gesucht und in der Variabeln "excelpath" gespeichert.
        'Dieser Wert wird aus der Registry ausgelesen.

        Dim excelpath As String = CStr(Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\Windows\CurrentVersion\App Paths\excel.exe", _
                "Path", "Key does not exist")) + "EXCEL.EXE"

        'wenn Excel nicht gefunden wurde, kann die Funktion beendet werden
        If excelpath = "EXCEL.EXE" Then
            ' A missing App Paths key makes Registry.GetValue return Nothing, and CStr turns that
            ' into "", leaving just "EXCEL.EXE".
            MessageBox.Show("No Excel installed")
            Return 0

        End If


        'Die exe wird im "ReadOnly-Modus" geöffnet, weil ansonsten von Excel keine Verbindung ist.
        'geöffnet werden kann. Jetzt müssen nur noch die richtigen Bytes ausgelesen werden.

        Using br As BinaryReader = New BinaryReader(File.Open(excelpath, FileMode.Open, FileAccess.Read, FileShare.ReadWrite))

            Dim i As Integer = 0
            ' Windows are six bytes long; for a 10-byte file they start at offsets 0 to 4, the
            ' last one covering bytes 4 to 9.
            Dim iLength As Integer = CInt(br.BaseStream.Length)

            'Anzahl der möglichen Byte-Codes durchlaufen
            Do While i < iLength - 5

                ' Anzahl Byte einlesen und verknüpfen, siehe Tabelle
                Dim byteA As Byte = br.ReadByte()
                Dim byteB As Byte = br.ReadByte()
                Dim byteC As Byte = br.ReadByte()
                Dim byteD As Byte = br.ReadByte()
                Dim byteE As Byte = br.ReadByte()
                Dim byteF As Byte = br.ReadByte()

                ' Each byte becomes its decimal text with no padding or separators, e.g. bytes 1,
                ' 2, 3, 4, 5, 6 give "123456"; the Case values are in that form.
                Dim doppelwortA As String = byteA & byteB & byteC & byteD & byteE & byteF

                Select Case doppelwortA

                    Case "806900761"  'PE darf die exe X86 als Diagnose enthalten
                        Return 0

                    Case "806900100134"   'PE+ muss die exe 64 als Diagnose enthalten
                        Return 1

                    Case Else
                        'wird die Sequenz nicht gefunden, die Position um 1 Byte verschieben
                        'und die Suche fortsetzen
                        i += 1
                        ' The six reads advanced the position by six; going back five starts the
                        ' next window one byte later, e.g. window 0–5 leaves position 6 and the
                        ' seek gives 1.
                        br.BaseStream.Seek(-5, SeekOrigin.Current)

                End Select

            Loop

        End Using

    End Function

    ''' <summary>
    ''' Writes the procedure name and message, joined by a newline, to the Windows event log under a
    ''' fixed source when gl_iEventlogRate is at least the priority. Rates 2 and 9 then write
    ''' everything. Rate 3 writes only priority 3, so a priority-0 error is skipped. Other rates,
    ''' such as the default 0, write whatever passed the filter. Returns True whenever it completes.
    ''' </summary>
    Public Function fkt_Eventlog(ByVal dy_sErrorProzedure As String, ByVal dy_sErrorMessage As String _
                                 , Optional ByVal dy_iPriority As EventPriority = EventPriority.Events0Main _
                                 , Optional ByVal dy_vEventLogEntryType As EventLogEntryType = EventLogEntryType.Information) As Boolean
        Const dyeSource As String = "AdvRptExcelV2"
        Dim dy_sLogMessage As String

        If gl_iEventlogRate >= dy_iPriority Then
            dy_sLogMessage = dy_sErrorProzedure & vbNewLine & dy_sErrorMessage
            ' Schreiben der Fehlermeldung in das Ereignisprotokoll:
            ' EventLogEntryType.Information, EventLogEntryType.Warning, EventLogEntryType.Error
            Select Case gl_iEventlogRate
                Case EventPriority.Events2OPC, EventPriority.Events9All
                    EventLog.WriteEntry(dyeSource, dy_sLogMessage, dy_vEventLogEntryType)
                Case EventPriority.Events3Redundance        ' log on Events
                    If gl_iEventlogRate = dy_iPriority Then
                        EventLog.WriteEntry(dyeSource, dy_sLogMessage, dy_vEventLogEntryType)
                    End If
                Case Else
                    EventLog.WriteEntry(dyeSource, dy_sLogMessage, dy_vEventLogEntryType)
            End Select
        End If
        fkt_Eventlog = True
        dy_sErrorMessage = IIF_Len(dy_sErrorMessage, 16) & vbNewLine & "An Error expires." & vbNewLine & _
                    "Check Windows Event Viewer for more informations." & vbNewLine & _
                    "Click here"

    End Function

    ''' <summary>
    ''' Relies on gl_sLocalPCName set by fkt_ReadVersion; On Error Resume Next swallows every
    ''' failure, such as a log that does not exist.
    ''' </summary>
    Public Sub eventlog_dellog(ByVal sLogName As String)
        On Error Resume Next
        EventLog.Delete(sLogName, gl_sLocalPCName)

    End Sub

    Public Function IsValidIP(ByVal sIP As String) As Boolean

        Dim sPart As String()
        Dim iIPpart As Integer
        Dim bValid As Boolean
        Dim iEndLoop As Integer

        Try
            bValid = False
            If Len(sIP) > 0 Then
                sPart = sIP.Split("."c)
                If sPart.Length = 4 Then
                    bValid = True
                    For iEndLoop = 0 To 3
                        ' Check to see if a value is not a valid number.
                        If Not IsNumeric(sPart(iEndLoop)) OrElse sPart(iEndLoop).Length > 3 Then
                            bValid = False
                            Exit For
                        End If
                        iIPpart = Integer.Parse(sPart(iEndLoop))
                        ' Check to see if the first number is invalid.
                        ' Check to see if any number is not between 0 and 255.
                        If iEndLoop = 0 Then
                            If iIPpart < 1 Or iIPpart > 255 Then
                                bValid = False
                                Exit For
                            End If
                        Else
                            If iIPpart < 0 Or iIPpart > 255 Then
                                bValid = False
                                Exit For
                            End If
                        End If
                    Next iEndLoop
                End If
            End If
            IsValidIP = bValid
        Catch
            ' Reached when a part passes IsNumeric but Integer.Parse rejects it, which also gives
            ' False.
            IsValidIP = False
        End Try

    End Function

    ''' <summary>
    ''' Without ProgramFile, Process.Start opens the document with the program associated with its
    ''' file type. Otherwise ProgramFile is started with the quoted document path as its argument,
    ''' so paths with spaces stay one argument. Errors are shown with both paths and give False.
    ''' </summary>
    Public Function OpenDocument(ByVal DocumentFile As String, Optional ByVal ProgramFile As String = "") As Boolean
        Try
            If ProgramFile = Nothing Then
                System.Diagnostics.Process.Start(DocumentFile)
            Else
                Dim p As New ProcessStartInfo()

                With p
                    If Not ProgramFile = Nothing Then .FileName = ProgramFile
                    .Arguments = """" & DocumentFile & """"
                    .Verb = "open"
                End With

                System.Diagnostics.Process.Start(p)
            End If


            Return True
        Catch ex As Exception
            MsgBox(ex.Message + vbNewLine + ProgramFile + vbNewLine + DocumentFile)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns at most iLenght leading characters, e.g. 20 characters with 16 give the first 16.
    ''' Nothing text throws, and a negative iLenght makes Substring throw.
    ''' </summary>
    Public Function IIF_Len(sText As String, iLenght As Integer) As String

        If sText.Length < iLenght Then
            IIF_Len = sText
        Else
            IIF_Len = sText.Substring(0, iLenght)
        End If

    End Function

    ''' <summary>
    ''' Spins on the calling thread, polling Now until it passes the target, without yielding or
    ''' handling messages, so a UI thread stays frozen for the whole wait.
    ''' </summary>
    Public Sub Wait(ByVal PMillseconds As Integer)   'Gibt die angegebene Anzahl Millisekunden die Programmausführung frei

        Dim dleTime As DateTime
        Dim dleStartTime As DateTime
        Dim Stopp As Boolean

        dleStartTime = Now
        dleTime = dleStartTime.AddMilliseconds(PMillseconds)

        Stopp = False
        Do Until Stopp = True
            dleStartTime = Now
            If dleStartTime > dleTime Then
                Stopp = True
            End If
        Loop

        dleStartTime = Nothing
        dleTime = Nothing

    End Sub

    ''' <summary>
    ''' Calculate CalendarWeek from a given Date.
    ''' </summary>
    Public Function DateToWeek(ByVal dDate As DateTime) As String

        ' Returns "yyyyww" with Monday-based weeks, where week 1 is the week containing 4 January.
        Dim aBeginOfYear As DateTime = CalendarWeek(1, dDate.Year)
        Dim aBeginOfNextYear As DateTime = CalendarWeek(1, dDate.Year + 1)

        If dDate >= aBeginOfNextYear Then
            DateToWeek = CStr(dDate.Year + 1) & "01"
        ElseIf dDate < aBeginOfYear Then
            ' Days before this year's week 1 belong to the previous year's last week; 28 December
            ' always lies in it, giving 52 or 53.
            DateToWeek = CStr(dDate.Year - 1) & DatePart(DateInterval.WeekOfYear, New DateTime(dDate.Year - 1, 12, 28), FirstDayOfWeek.Monday, FirstWeekOfYear.FirstFourDays)
        Else
            ' Whole days since Monday of week 1, divided by 7, plus 1; 10 days gives 10 \ 7 + 1 =
            ' 2, formatted "02".
            DateToWeek = CStr(dDate.Year) & _
            Format(dDate.Subtract(aBeginOfYear).Days \ 7 + 1, "00")
        End If

    End Function

    Public Function CalendarWeek(ByVal nWeek As Integer, ByVal nYear As Integer) As DateTime
        Dim aBeginOfYear As DateTime = New DateTime(nYear, 1, 4)
        ' Maps Sunday = 0 to a scale of 1 for Monday through 7 for Sunday. If 4 January is a
        ' Thursday, (4 + 6) Mod 7 + 1 = 4 and week 1 starts on 1 January. If it is a Sunday, the
        ' value is 7 and week 1 starts on 29 December.
        Dim nWeekDay As Integer = (aBeginOfYear.DayOfWeek + 6) Mod 7 + 1

        CalendarWeek = aBeginOfYear.AddDays((1 - nWeekDay))
        CalendarWeek = CalendarWeek.AddDays((nWeek - 1) * 7)
    End Function

End Module
