Imports System.Runtime.InteropServices
Imports System.Security.AccessControl
Imports System.Security.Principal

''' <summary>
''' Shares an existing folder through NetShareAdd (netapi32, level 502), with a share DACL built
''' from the given permission entries.
''' </summary>
Public Class SharedFolder

    ''' <summary>
    ''' NetShareAdd's result is only ever compared with NERR_Success, so any other status comes back
    ''' as an unnamed value of this enum and is treated as failure by the callers.
    ''' </summary>
    Public Enum NET_API_STATUS As UInteger
        NERR_Success = 0
    End Enum

    Public Enum SharePermissions As Integer
        FullControl = &H1F01FF
    End Enum

    Private Const STYPE_DISKTREE As UInteger = 0

    ''' <summary>
    ''' NetShareAdd reads this structure field by field in native layout, so the order, the field
    ''' types and the Unicode string marshalling must stay as they are; reordering or inserting a
    ''' field shifts every later field the API sees.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Unicode)> _
    Private Structure SHARE_INFO_502
        Public shi502_netname As String
        Public shi502_type As UInteger
        Public shi502_remark As String
        Public shi502_permissions As Integer
        Public shi502_max_uses As Integer
        Public shi502_current_uses As Integer
        Public shi502_path As String
        Public shi502_passwd As String
        Public shi502_reserved As Integer
        Public shi502_security_descriptor As IntPtr
    End Structure

    <DllImport("netapi32.dll", CharSet:=CharSet.Unicode)> _
    Private Shared Function NetShareAdd(ByVal servername As String, ByVal level As Integer, ByRef buf As SHARE_INFO_502, ByRef parm_err As Integer) As NET_API_STATUS
    End Function

    ''' <summary>Shares sFolderPath as sShareName on sServerName (Nothing: this machine).</summary>
    Public Shared Function ShareExistingFolder(ByVal sShareName As String, ByVal sDescription As String, ByVal sFolderPath As String, _
                                               ByVal lPermissions As List(Of SharePermissionEntry), ByVal sServerName As String) As NET_API_STATUS
        ' BuildSecurityDescriptor throws when an account name cannot be translated, and that
        ' exception leaves this method before anything is pinned or shared.
        Dim sd As RawSecurityDescriptor = BuildSecurityDescriptor(lPermissions)
        ' The self-relative binary form is one contiguous block, so a single pointer to it in the
        ' structure is enough.
        Dim bSD(sd.BinaryLength - 1) As Byte
        sd.GetBinaryForm(bSD, 0)
        ' Pinning stops the garbage collector from moving the byte array while NetShareAdd holds
        ' its address; the Finally frees the handle whether the call returns or throws.
        Dim hSD As GCHandle = GCHandle.Alloc(bSD, GCHandleType.Pinned)
        Try
            Dim info As New SHARE_INFO_502
            info.shi502_netname = sShareName
            info.shi502_type = STYPE_DISKTREE
            info.shi502_remark = sDescription
            info.shi502_max_uses = -1
            info.shi502_path = sFolderPath
            info.shi502_security_descriptor = hSD.AddrOfPinnedObject()
            Dim nParmErr As Integer
            ' Fields left unset (permissions, password, current uses, reserved) keep their default
            ' zero or Nothing; the status is returned unchanged, so the caller decides what counts
            ' as failure.
            Return NetShareAdd(sServerName, 502, info, nParmErr)
        Finally
            hSD.Free()
        End Try
    End Function

    ''' <summary>A DACL with one allow or deny entry for each account, in the order given.</summary>
    Friend Shared Function BuildSecurityDescriptor(ByVal lPermissions As List(Of SharePermissionEntry)) As RawSecurityDescriptor
        ' Each entry is appended at the current end of the list, so the entries keep the caller's
        ' order; a deny given after an allow stays after it.
        Dim dacl As New RawAcl(GenericAcl.AclRevision, lPermissions.Count)
        For Each entry As SharePermissionEntry In lPermissions
            Dim sAccount As String = entry.UserOrGroupName
            ' For example, DomainName "BUILTIN" and UserOrGroupName "Users" give "BUILTIN\Users".
            ' Only Nothing skips the domain, so an empty string yields "\Users".
            If entry.DomainName IsNot Nothing Then sAccount = entry.DomainName & "\" & entry.UserOrGroupName
            ' Translate throws for a name it cannot map; nothing here catches it, so one unknown
            ' account fails the whole descriptor.
            Dim sid As SecurityIdentifier = CType(New NTAccount(sAccount).Translate(GetType(SecurityIdentifier)), SecurityIdentifier)
            Dim qualifier As AceQualifier = If(entry.AllowOrDeny, AceQualifier.AccessAllowed, AceQualifier.AccessDenied)
            dacl.InsertAce(dacl.Count, New CommonAce(AceFlags.None, qualifier, entry.Permission, sid, False, Nothing))
        Next
        ' No owner, group or system ACL is set, only the DACL and its present flag, so an empty
        ' list gives a present DACL with zero entries.
        Return New RawSecurityDescriptor(ControlFlags.DiscretionaryAclPresent Or ControlFlags.SelfRelative, Nothing, Nothing, Nothing, dacl)
    End Function

End Class

''' <summary>One account's right on a share: AllowOrDeny True allows, False denies.</summary>
Public Class SharePermissionEntry
    Public DomainName As String
    Public UserOrGroupName As String
    ''' <summary>
    ''' Stored unchanged as the entry's access mask.
    ''' </summary>
    Public Permission As SharedFolder.SharePermissions
    Public AllowOrDeny As Boolean
End Class
