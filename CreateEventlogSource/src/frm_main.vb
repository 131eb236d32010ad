''' <summary>
''' Runs as a command-line helper or as a small test form. At load it parses the switches, then
''' registers an event-log source and writes an entry for each /APPLICATION name, creates and opens
''' up each /APPDATAFOLDER below the common application data folder, optionally adds an Excel add-in
''' OPEN value for the current user, and optionally shares a folder in two ways. Results are written
''' through WriteToEventLog, using the application or share name as the source. The form closes
''' itself only when at least one /APPLICATION switch was given; otherwise its buttons run the same
''' helpers on text-box input and show an error picture when a helper returns False.
''' ProcessCommandArgs must run first, because every later load step reads the fields it fills.
''' </summary>
Public Class frm_main
    ''' <summary>
    ''' Each /APPLICATION value is added here with duplicates kept; the count also decides whether
    ''' the form closes at the end of Load.
    ''' </summary>
    Dim gl_commandApplication As New System.Collections.ArrayList
    Dim gl_commandAppDataFolder As New System.Collections.ArrayList
    ''' <summary>
    ''' Set only in Load, and Button2 and Button3 build their paths from it, so those buttons rely
    ''' on Load having run.
    ''' </summary>
    Dim gl_sPathAllUserApplication As String

    ''' <summary>
    ''' Single-valued switches: a later switch of the same kind overwrites an earlier one.
    ''' </summary>
    Dim gl_sEXCELADDINNAME As String = ""
    Dim gl_sEXCELADDINPATH As String = ""

    Dim gl_sShareFolderPath As String = ""
    Dim gl_sShareName As String = ""


    Dim clsReg As New cls_Registry

    Private Sub frm_main_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Dim bCheck As Boolean = False
        Dim bCheck2 As Boolean = False

        ' Element 0 is the program's own path; it matches no switch and is skipped.
        ProcessCommandArgs(Environment.GetCommandLineArgs)

        'Eventlogs
        For Each f As String In gl_commandApplication
            ' The application name is both the text and the event source, so this write is what
            ' registers the source; a False result is not checked.
            WriteToEventLog("CreatedEvenlog for Application: " & f, f)
        Next

        'With User´s Rights
        gl_sPathAllUserApplication = System.Environment.GetFolderPath(System.Environment.SpecialFolder.CommonApplicationData)

        For Each f As String In gl_commandAppDataFolder
            ' For example, f = "MyApp" with a common data folder of "C:\ProgramData" gives
            ' "C:\ProgramData\MyApp\".
            Dim sFolderName = gl_sPathAllUserApplication & "\" & f & "\"
            If SetUserRights(sFolderName) = True Then
                WriteToEventLog("Set User Right to: " & sFolderName, f)
            Else
                WriteToEventLog("Error in: Set User Right to: " & sFolderName, f)
            End If
        Next

        'Add ExcelAddin
        If gl_sEXCELADDINNAME.Length > 0 Then

            ' Only the name decides whether the add-in step runs; the path may stay empty.
            bCheck = fkt_addExcelAddin(gl_sEXCELADDINPATH, gl_sEXCELADDINNAME)
        End If

        'Share Folder
        If gl_sShareFolderPath.Length > 3 And gl_sShareName.Length > 1 Then
            ' Both ways of sharing run whatever the first returns, and both results go into one
            ' log entry. For example, path "abc" (three characters) fails the length test and
            ' falls to the error branch.
            bCheck = fkt_shareFolder(gl_sShareFolderPath, gl_sShareName)
            bCheck2 = fkt_shareFolder2(gl_sShareFolderPath, gl_sShareName)

            WriteToEventLog("Set first " & bCheck.ToString & "/ Set second " & bCheck2.ToString & " Share Folder: >" & gl_sShareFolderPath & _
                            "<  Share Name: >" & gl_sShareName & "<", _
                            gl_sShareName)

        ElseIf gl_sShareFolderPath.Length > 0 Or gl_sShareName.Length > 0 Then
            ' Reached when either value was given but failed the length test; with both empty,
            ' nothing is logged.
            WriteToEventLog("Share Folder Error: Check Parameter >" & gl_sShareFolderPath & _
                            "<  Share Name: >" & gl_sShareName & "<", _
                            gl_sShareName)

        End If

        'EXIT, APPLICATION CLOSE!!!
        If gl_commandApplication.Count > 0 Then
            ' Without an /APPLICATION switch the form stays open, even when other switches did
            ' their work.
            Me.Close()
            Application.Exit()
        End If

    End Sub
    ''' <summary>Process the command line args</summary>
    Friend Function ProcessCommandArgs(cmdArgs As String()) As Boolean
        Dim i As Integer = 0
        If IsNothing(cmdArgs) Then

            ' A Nothing array returns False without touching any field.
            Return False
        Else
            Try
                For i = 0 To UBound(cmdArgs)


                    ' Select Case True runs the first Case whose test is True. The prefix is
                    ' compared trimmed and upper-cased, so switches match in any case, while the
                    ' value is cut from the original argument and keeps its case.
                    Select Case True


                        'APPLICATION-------------------------------------------------------
                        Case Mid(Trim(cmdArgs(i).ToUpper), 1, 13) = "/APPLICATION:"
                            ' Mid is 1-based and "/APPLICATION:" has 13 characters, so Mid(…, 14)
                            ' starts right after the colon: "/application:CmdApp" gives "CmdApp".
                            gl_commandApplication.Add(Trim(Mid(cmdArgs(i), 14)))

                        Case Mid(Trim(cmdArgs(i).ToUpper), 1, 15) = "/APPDATAFOLDER:"
                            gl_commandAppDataFolder.Add(Trim(Mid(cmdArgs(i), 16)))

                        Case Mid(Trim(cmdArgs(i).ToUpper), 1, 16) = "/EXCELADDINNAME:"
                            gl_sEXCELADDINNAME = Trim(Mid(cmdArgs(i), 17))

                        Case Mid(Trim(cmdArgs(i).ToUpper), 1, 16) = "/EXCELADDINPATH:"
                            gl_sEXCELADDINPATH = Trim(Mid(cmdArgs(i), 17))

                        Case Mid(Trim(cmdArgs(i).ToUpper), 1, 13) = "/SHAREFOLDER:"
                            gl_sShareFolderPath = Trim(Mid(cmdArgs(i), 14))

                        Case Mid(Trim(cmdArgs(i).ToUpper), 1, 11) = "/SHARENAME:"
                            gl_sShareName = Trim(Mid(cmdArgs(i), 12))


                    End Select


                Next
                ' True also when no argument matched a switch.
                Return True
            Catch ex As Exception
                ' An exception stops the loop; fields set by earlier arguments keep their values.
                Return False

            End Try
        End If
    End Function

    ''' <summary>
    ''' Without arguments, the source is "CompanyName" and the log is "Application".
    ''' </summary>
    Public Function WriteToEventLog(ByVal entry As String, Optional ByVal appName As String = "CompanyName", Optional ByVal eventType As EventLogEntryType = EventLogEntryType.Information, _
        Optional ByVal logName As String = "Application") As Boolean

        Dim objEventLog As New EventLog()

        Try
            'Register the App as an Event Source
            If Not EventLog.SourceExists(appName) Then
                ' A new source is bound to logName; a source that already exists keeps its log.
                EventLog.CreateEventSource(appName, logName)
            End If

            objEventLog.Source = appName

            'WriteEntry is overloaded; this is one
            'of the simplest versions
            objEventLog.WriteEntry(entry, eventType)
            Return True

        Catch ex As Exception
            ' Any exception, including one raised for lacking the rights to search or create
            ' sources, is reduced to False.
            Return False
        Finally
            ' Runs on both the success and the failure path.
            objEventLog.Dispose()
        End Try

    End Function

    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click
        Dim bCheck As Boolean
        ' The text box supplies both the message and the source; an empty name fails, which shows
        ' the error picture.
        bCheck = WriteToEventLog("CreatedEvenlog for Application: " & txt_app.Text, txt_app.Text)

        pic_eventerror.Visible = Not bCheck

    End Sub

    Private Sub Button2_Click(sender As System.Object, e As System.EventArgs) Handles Button2.Click
        ' Each click joins the fixed base with the text box afresh, so repeated clicks never nest
        ' one folder inside another.
        Dim sFolderName As String = gl_sPathAllUserApplication & "\" & _
            txt_appdatafolder.Text & "\"

        Dim bCheck As Boolean
        bCheck = SetUserRights(sFolderName)
        pic_securityerror.Visible = Not bCheck

    End Sub

#Region "Access Right"
    Public Function SetUserRights(ByVal sFolderName As String) As Boolean

        Try

            If Not System.IO.Directory.Exists(sFolderName) Then
                ' CreateDirectory also creates any missing parent folders; a failure throws and is
                ' caught below.
                System.IO.Directory.CreateDirectory(sFolderName)
            End If


            If Not System.IO.Directory.Exists(sFolderName) Then
                Return False
            End If

            Dim di As New IO.DirectoryInfo(sFolderName)

            Dim diAcl As System.Security.AccessControl.DirectorySecurity

            ' Rules are added to the folder's current ACL; the inheritance flags make them apply
            ' to subfolders and files as well.
            diAcl = di.GetAccessControl()

            'Give Everyone modify access to the folder. 
            diAcl.AddAccessRule(New System.Security.AccessControl.FileSystemAccessRule _
                ("Everyone", System.Security.AccessControl.FileSystemRights.Modify, _
                System.Security.AccessControl.InheritanceFlags.ContainerInherit Or _
                System.Security.AccessControl.InheritanceFlags.ObjectInherit, System.Security.AccessControl.PropagationFlags.None, _
                System.Security.AccessControl.AccessControlType.Allow))

            'Set the new access settings.
            di.SetAccessControl(diAcl)


            'Give the users modify access to the folder. 
            diAcl.AddAccessRule(New System.Security.AccessControl.FileSystemAccessRule _
                ("Users", System.Security.AccessControl.FileSystemRights.Modify, _
                System.Security.AccessControl.InheritanceFlags.ContainerInherit Or _
                System.Security.AccessControl.InheritanceFlags.ObjectInherit, System.Security.AccessControl.PropagationFlags.None, _
                System.Security.AccessControl.AccessControlType.Allow))

            'Set the new access settings.
            di.SetAccessControl(diAcl)

            'ready
            SetUserRights = System.IO.Directory.Exists(sFolderName)


        Catch ex As Exception
            Return False
        End Try

    End Function


    Public Function AddDirectorySecurity(FileName As String, Account As String, Rights As System.Security.AccessControl.FileSystemRights, _
         ControlType As System.Security.AccessControl.AccessControlType) As Boolean
        ' Create a new DirectoryInfo object.
        Try
            Dim dInfo As IO.DirectoryInfo
            dInfo = New IO.DirectoryInfo(FileName)
            ' Get a DirectorySecurity object that represents the 
            ' current security settings.
            Dim dSecurity As System.Security.AccessControl.DirectorySecurity = dInfo.GetAccessControl()

            ' Add the FileSystemAccessRule to the security settings. 
            dSecurity.AddAccessRule(New System.Security.AccessControl.FileSystemAccessRule(Account, Rights, System.Security.AccessControl.InheritanceFlags.ContainerInherit Or System.Security.AccessControl.InheritanceFlags.ObjectInherit, System.Security.AccessControl.PropagationFlags.None, ControlType))
            ' Turns off inheritance from the parent and copies the inherited rules in as explicit
            ' ones, so the folder keeps its current rights but no longer follows later changes to
            ' the parent.
            dSecurity.SetAccessRuleProtection(True, True)
            ' Set the new access settings.
            dInfo.SetAccessControl(dSecurity)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    Private Sub Button3_Click(sender As System.Object, e As System.EventArgs) Handles Button3.Click
        Dim sFolderName As String = gl_sPathAllUserApplication & "\" & _
            txt_appdatafolder.Text & "\"

        Dim bCheck As Boolean
        ' The folder must already exist; otherwise GetAccessControl throws and the picture shows.
        bCheck = AddDirectorySecurity(sFolderName, "everyone", System.Security.AccessControl.FileSystemRights.Write, System.Security.AccessControl.AccessControlType.Allow)
        pic_securityerror.Visible = Not bCheck

    End Sub
#End Region

#Region "Add Excel Addin"
    Private Function fkt_addExcelAddin(ByVal sEXCELADDINPATH As String, ByVal sEXCELADDINname As String) As Boolean
        Dim nStep As Integer
        Try
            Dim sVersion As String = "14"
            ' nStep only marks progress; after the loop only the value 240 is read.
            nStep = 140
            Dim sSubKey As String = "Software\Microsoft\Office\" & sVersion & ".0\Excel\Options"
            nStep = 150
            ' For example, "First.Connect" gives the value /A "First.Connect".
            Dim sKeyValue As String = "/A """ & sEXCELADDINname & """"
            nStep = 160

            ' A missing or empty OPEN value takes the add-in; otherwise the first free slot from
            ' OPEN1 to OPEN100 does. Names are not checked for duplicates, so adding the same
            ' add-in twice takes two slots.
            If clsReg.QueryValue(cls_Registry.ERegistryPossibleRoots.HKEY_CURRENT_USER, sSubKey, "OPEN", "").Length > 0 Then
                'Any number of OPEN entries can be stored in the registry
                nStep = 170
                For i = 1 To 100
                    nStep = 180
                    ' A value that exists but is empty counts as free.
                    If clsReg.QueryValue(cls_Registry.ERegistryPossibleRoots.HKEY_CURRENT_USER, sSubKey, "OPEN" & i.ToString, "").Length = 0 Then
                        nStep = 190
                        If clsReg.CreateValue(cls_Registry.ERegistryPossibleRoots.HKEY_CURRENT_USER, sSubKey, "OPEN" & i.ToString, sKeyValue) = True Then
                            nStep = 200
                            'Success
                        Else
                            nStep = 210
                            'Error by Creat-Value
                            Return False
                        End If
                        nStep = 220
                        ' Leaving here keeps nStep at 220, so the test after the loop passes.
                        Exit For
                    Else
                        ' If the loop finishes on this branch, every slot up to OPEN100 was taken
                        ' and the method returns False.
                        nStep = 240
                    End If
                Next
                'All numbered OPEN entries are taken
                If nStep = 240 Then Return False
                nStep = 250
            Else
                nStep = 260
                If Not clsReg.CreateValue(cls_Registry.ERegistryPossibleRoots.HKEY_CURRENT_USER, sSubKey, "OPEN", sKeyValue) Then Return False
                nStep = 270
            End If
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    Private Sub Button4_Click(sender As System.Object, e As System.EventArgs) Handles Button4.Click
        ' Passes an empty path; only the name is written.
        PictureBox1.Visible = Not fkt_addExcelAddin("", TextBox1.Text)
    End Sub

#End Region

#Region "Share Folder"

    Function fkt_shareFolder2(ByVal sFolderPath As String, ByVal sShareName As String) As Boolean
        Try

            ' The same length limits as in Load: a path of more than three characters and a name
            ' of more than one.
            If sFolderPath.Length <= 3 Or sShareName.Length <= 1 Then Return False
            Dim SharePermissions As New List(Of SharePermissionEntry)
            Dim SE As New SharePermissionEntry()
            Dim netstatus As SharedFolder.NET_API_STATUS

            ' A single entry allowing Everyone full control, with no domain part.
            SE.DomainName = Nothing
            SE.UserOrGroupName = "Everyone"
            SE.Permission = SharedFolder.SharePermissions.FullControl
            SE.AllowOrDeny = True
            SharePermissions.Add(SE)

            ' The share name doubles as its description; a server of Nothing shares on this
            ' machine.
            netstatus = SharedFolder.ShareExistingFolder(sShareName, sShareName, sFolderPath, SharePermissions, Nothing)


            ' Any status other than success gives False, and an account that cannot be translated
            ' throws and gives False below.
            If netstatus <> SharedFolder.NET_API_STATUS.NERR_Success Then
                Return False
            End If

            Return True
        Catch ex As Exception
            Return False
        End Try

    End Function

    Function fkt_shareFolder(ByVal sFolderPath As String, ByVal sShareName As String) As Boolean
        Try

            If sFolderPath.Length <= 3 Or sShareName.Length <= 1 Then Return False

            Dim managementClass As New System.Management.ManagementClass("Win32_Share")
            ' Type 0 is set on the Create parameters below; the Create call's ReturnValue of 0 is
            ' the only success.
            Dim managementBaseObject As System.Management.ManagementBaseObject = managementClass.GetMethodParameters("Create")

            ' Set the share properties
            managementBaseObject("Description") = sShareName
            managementBaseObject("Name") = sShareName
            managementBaseObject("Path") = sFolderPath
            managementBaseObject("Type") = 0
            ' Invoke 'Create' method of class 'Win32_Share' and check success
            If (CUInt(managementClass.InvokeMethod("Create", managementBaseObject, Nothing).Properties("ReturnValue").Value) <> 0) Then
                Return False
            End If

            'Set other share rights
            If sShareName.IndexOfAny(New Char() {""""c, "/"c, "\"c}) >= 0 Or sFolderPath.Contains("""") Then Return False
            Dim sQuotedPath As String = sFolderPath
            ' A backslash right before the closing quote would escape that quote, so it is
            ' doubled: "D:\Data\" becomes "D:\Data\\".
            If sQuotedPath.EndsWith("\") Then
                sQuotedPath = sQuotedPath & "\"
            End If
            Dim sFoldername As String = """" & sQuotedPath & """"
            Dim netInfo As New ProcessStartInfo()
            With netInfo
                .FileName = "net"
                ' For example, share "Docs" on D:\Data gives: share "Docs"="D:\Data" /unlimited.
                .Arguments = "share """ & sShareName & """=" & sFoldername & " /unlimited"
                .UseShellExecute = False
                .CreateNoWindow = True
                .WindowStyle = ProcessWindowStyle.Hidden
            End With
            ' The process is neither awaited nor checked for its exit code, so True only means
            ' that net was started.
            System.Diagnostics.Process.Start(netInfo).Dispose()


            Return True
        Catch ex As Exception
            Return False
        End Try

    End Function

#End Region

#Region "Open Document"
    ''' <summary>
    ''' OpenDocument works like a double click
    ''' with a explorer the ProgramFile value could be 
    ''' example.doc or example.xls
    ''' </summary>
    ''' <param name="DocumentFile">Document file as string</param>
    ''' <param name="ProgramFile">The program file used to open the document</param>
    ''' <returns>As boolean</returns>
    Public Function OpenDocument(DocumentFile As String, Optional ByVal ProgramFile As String = "") As Boolean

        Try

            ' In VB an empty string equals Nothing, so the default "" also takes this shell-open
            ' branch.
            If ProgramFile = Nothing Then
                'Document can open by itself, as how happens with a double-click.
                System.Diagnostics.Process.Start(DocumentFile)
            Else
                Dim startinfo As New ProcessStartInfo()

                With startinfo
                    If ProgramFile <> Nothing Then
                        .FileName = ProgramFile
                    End If
                    ' The document is quoted so that paths containing spaces reach the program as
                    ' one argument.
                    .Arguments = """" & DocumentFile & """"
                    .Verb = "open"
                End With
                System.Diagnostics.Process.Start(startinfo)
            End If

            Return True
        Catch ex As Exception
            ' Failures are shown to the user as well as returned as False.
            MsgBox(ex.Message)
            Return False
        End Try

    End Function
#End Region

    Private Sub Button5_Click(sender As System.Object, e As System.EventArgs) Handles Button5.Click
        ' Button5 and Button6 share the same inputs and error picture, so the picture reflects
        ' whichever ran last.
        PictureBox2.Visible = Not fkt_shareFolder(txt_folderPath.Text, txt_Sharename.Text)

    End Sub

    Private Sub Button6_Click(sender As System.Object, e As System.EventArgs) Handles Button6.Click
        PictureBox2.Visible = Not fkt_shareFolder2(txt_folderPath.Text, txt_Sharename.Text)
    End Sub


End Class
