Imports System.IO
Imports System.Security.AccessControl
Imports CreateEventlogSource
Imports NUnit.Framework

''' <summary>
''' Drives frm_main both directly on a form and by running the built program, then checks event log
''' text, folders, registry values and a built DACL.
''' </summary>
<TestFixture>
Public Class EventlogCreatorTests

    Const Exe As String = "CreateEventlogSource.exe"

    <Test>
    Public Sub EventlogBox_CreateWritesUnderTheName_AnEmptyNameShowsTheErrorPicture()
        ' Show runs Load, which reads the test host's own command line; the form closes itself
        ' only if an /APPLICATION switch is found there.
        Using f As New frm_main
            f.Show()
            ' An empty name must fail and a valid one must succeed, so the picture follows the
            ' most recent click.
            f.txt_app.Text = ""
            f.Button1.PerformClick()
            Assert.That(f.pic_eventerror.Visible, [Is].True)
            f.txt_app.Text = "WindowBoxApp"
            f.Button1.PerformClick()
            Assert.That(f.pic_eventerror.Visible, [Is].False)
        End Using
        ' The log is read only after the form has been disposed.
        Assert.That(Programs.EventLogText(Programs.ProcessFolder), Does.Contain("Source: WindowBoxApp").And.Contain("CreatedEvenlog for Application: WindowBoxApp"))
    End Sub

    <Test>
    Public Sub SecurityButtons_EachClickWorksOnTheNamedFolder_NotOneNestedInTheLast()
        ' A GUID suffix gives each run its own folder under the common application data folder.
        Dim sDataFolder As String = "EventlogCreatorTest" & Guid.NewGuid().ToString("N")
        Dim sFolder As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), sDataFolder)
        Try
            Using f As New frm_main
                f.Show()
                f.txt_appdatafolder.Text = sDataFolder
                ' Button2, Button3, then Button2 again, each on the same name; any nesting would
                ' leave a subfolder behind.
                f.Button2.PerformClick()
                f.Button3.PerformClick()
                f.Button2.PerformClick()
            End Using
            Assert.That(Directory.Exists(sFolder), [Is].True)
            Assert.That(Directory.GetDirectories(sFolder), [Is].Empty)
        Finally
            If Directory.Exists(sFolder) Then Directory.Delete(sFolder, True)
        End Try
    End Sub

    <Test>
    Public Sub ExcelAddin_TheFirstGoesToOpen_TheNextToOpen1()
        ' A new folder per test, so the registry values under it start empty and the first add-in
        ' lands in OPEN.
        Dim sHome As String = Programs.NewFolder()
        Programs.Run(Exe, sHome, "/APPLICATION:AddinApp", "/EXCELADDINNAME:First.Connect")
        ' The second run finds OPEN taken and must use OPEN1.
        Programs.Run(Exe, sHome, "/APPLICATION:AddinApp", "/EXCELADDINNAME:Second.Connect")
        Dim values As Dictionary(Of String, String) = ExcelOptions(sHome)
        Assert.That(values("OPEN"), [Is].EqualTo("/A ""First.Connect"""))
        Assert.That(values("OPEN1"), [Is].EqualTo("/A ""Second.Connect"""))
    End Sub

    <Test>
    Public Sub CommandLine_SwitchesInAnyCase_DoEachJobAtLoad_AndClose()
        Dim sHome As String = Programs.NewFolder()
        Dim sDataFolder As String = "EventlogCreatorTest" & Guid.NewGuid().ToString("N")
        Dim sCommonData As String = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData)
        Try
            ' Mixed-case switches exercise the upper-cased prefix match, and each switch enables
            ' one load step.
            Programs.Run(Exe, sHome, "/application:CmdApp", "/AppDataFolder:" & sDataFolder, "/ExcelAddinName:Cmd.Connect", _
                         "/sharefolder:/srv/cmdshare", "/ShareName:CmdShare")
            Dim sLog As String = Programs.EventLogText(sHome)
            Assert.That(sLog, Does.Contain("CreatedEvenlog for Application: CmdApp"))
            Assert.That(Directory.Exists(Path.Combine(sCommonData, sDataFolder)), [Is].True)
            ' The rights are Windows-only: here the entry says "Error in: Set User Right to: ...".
            Assert.That(sLog, Does.Contain("Set User Right to: " & sCommonData & "\" & sDataFolder & "\"))
            ' "/srv/cmdshare" and "CmdShare" pass the length limits, so the combined result entry
            ' is written whether or not sharing worked.
            Assert.That(sLog, Does.Contain("Share Folder: >/srv/cmdshare<  Share Name: >CmdShare<"))
            Assert.That(ExcelOptions(sHome)("OPEN"), [Is].EqualTo("/A ""Cmd.Connect"""))
        Finally
            If Directory.Exists(Path.Combine(sCommonData, sDataFolder)) Then Directory.Delete(Path.Combine(sCommonData, sDataFolder))
        End Try
    End Sub

    <Test>
    Public Sub ShareFolder_APathOfThreeOrANameOfOneCharacter_IsRefused()
        Dim sHome As String = Programs.NewFolder()
        ' A three-character path fails the limit, since it must be longer than three.
        Programs.Run(Exe, sHome, "/APPLICATION:ShareApp", "/SHAREFOLDER:abc", "/SHARENAME:ab")
        ' A one-character name fails, since it must be longer than one.
        Programs.Run(Exe, sHome, "/APPLICATION:ShareApp", "/SHAREFOLDER:abcd", "/SHARENAME:a")
        Dim sLog As String = Programs.EventLogText(sHome)
        Assert.That(sLog, Does.Contain("Share Folder Error: Check Parameter >abc<  Share Name: >ab<"))
        Assert.That(sLog, Does.Contain("Share Folder Error: Check Parameter >abcd<  Share Name: >a<"))
    End Sub

    <Test>
    Public Sub ShareDacl_AllowsOrDeniesEachAccount_NamedWithOrWithoutItsDomain()
        Dim entries As New List(Of SharePermissionEntry) From {
            New SharePermissionEntry With {.DomainName = Nothing, .UserOrGroupName = "Everyone", .Permission = SharedFolder.SharePermissions.FullControl, .AllowOrDeny = True},
            New SharePermissionEntry With {.DomainName = "BUILTIN", .UserOrGroupName = "Users", .Permission = SharedFolder.SharePermissions.FullControl, .AllowOrDeny = False}}
        ' Builds the descriptor directly, without sharing anything, so only the account
        ' translation and the DACL order are tested.
        Dim dacl As RawAcl = SharedFolder.BuildSecurityDescriptor(entries).DiscretionaryAcl
        Assert.That(dacl.Count, [Is].EqualTo(2))
        Dim allow As CommonAce = CType(dacl(0), CommonAce)
        Dim deny As CommonAce = CType(dacl(1), CommonAce)
        Assert.That(allow.AceQualifier, [Is].EqualTo(AceQualifier.AccessAllowed))
        ' These are the well-known SIDs of Everyone and BUILTIN\Users, in the order the entries
        ' were given.
        Assert.That(allow.SecurityIdentifier.Value, [Is].EqualTo("S-1-1-0"))
        ' The permission value must come through unchanged as the access mask.
        Assert.That(allow.AccessMask, [Is].EqualTo(&H1F01FF))
        Assert.That(deny.AceQualifier, [Is].EqualTo(AceQualifier.AccessDenied))
        Assert.That(deny.SecurityIdentifier.Value, [Is].EqualTo("S-1-5-32-545"))
    End Sub

    ''' <summary>HKCU\Software\Microsoft\Office\14.0\Excel\Options as Mono keeps it under sHome.</summary>
    Private Function ExcelOptions(ByVal sHome As String) As Dictionary(Of String, String)
        Dim values As XDocument = XDocument.Load(Path.Combine(sHome, ".mono/registry/CurrentUser/software/microsoft/office/14.0/excel/options/values.xml"))
        ' Keyed by each value's name attribute; a repeated name would make ToDictionary throw.
        Return values.Root.Elements("value").ToDictionary(Function(v) v.Attribute("name").Value, Function(v) v.Value)
    End Function

End Class
