' Stand-in for the SHARES_SP component (Shares_SP.dll): CSPShares lists the domain, servers,
' shares and share folders of this machine (see SmbConf); CSPFilePerm and CSPSharePerm give the
' permission entries of a file or folder (its real owner, group and mode, read with Mono.Posix)
' and of a Samba share (its "valid users" and "read only" settings). An entry is
' "DOMAIN\name@\@permission", the permission named as the callers' NTFS permission list names it;
' the matching entry of the type array is "User" or "Group".
Imports System.Runtime.InteropServices

<ProgId("SHARES_SP.CSPShares")> Public Class CSPShares

    ' The code reads this error number as "Access Denied".
    Friend Const E_ACCESSDENIED As Integer = -2147207497

    Public Function GetDomains(ByRef AArrDomains As Object) As Integer
        AArrDomains = New String() {SmbConf.Domain()}
        Return 1
    End Function

    Public Function GetServers(ByVal ADomain As String, ByRef AArrServers As Object, ByRef ACount As Object) As Integer
        If String.Equals(ADomain, SmbConf.Domain(), StringComparison.OrdinalIgnoreCase) Then
            AArrServers = New String() {Environment.MachineName}
        Else
            AArrServers = New String() {}
        End If
        ACount = AArrServers.Length
        Return ACount
    End Function

    ' Each share is "NAME|path|Disk|comment".
    Public Function GetShares(ByVal AServer As String, ByRef AArrShares As Object) As Integer
        Dim LList As New List(Of String)
        Try
            If SmbConf.IsThisHost(AServer) Then
                For Each LShare In SmbConf.DiskShares()
                    LList.Add(LShare.Key.ToUpper() & "|" & SmbConf.Setting(LShare.Value, "path", "") & "|Disk|" & SmbConf.Setting(LShare.Value, "comment", ""))
                Next
            End If
        Catch ex As UnauthorizedAccessException
            Throw New COMException(ex.Message, E_ACCESSDENIED)
        End Try
        AArrShares = LList.ToArray()
        Return LList.Count
    End Function

    ' Each subfolder of the path is "name|path".
    Public Function GetAllFoldersInShare(ByVal APath As String, ByRef AParts As Object, ByRef ACount As Object) As Integer
        Dim LList As New List(Of String)
        Try
            For Each LDir As String In IO.Directory.GetDirectories(SmbConf.LocalPath(APath))
                LList.Add(IO.Path.GetFileName(LDir) & "|" & LDir)
            Next
        Catch ex As UnauthorizedAccessException
            Throw New COMException(ex.Message, E_ACCESSDENIED)
        End Try
        AParts = LList.ToArray()
        ACount = LList.Count
        Return LList.Count
    End Function

End Class

<ProgId("SHARES_SP.CSPFilePerm")> Public Class CSPFilePerm

    Public Function GetFilePermissions(ByVal AParentPath As String, ByVal AName As String, ByRef ACount As Object, ByRef AAclTypes As Object) As String()
        Dim LPath As String = SmbConf.LocalPath(AParentPath.TrimEnd("\"c) & "\" & AName)
        If IsNothing(LPath) Then Err.Raise(76, , "Path not found")
        Dim LInfo As Mono.Unix.UnixFileSystemInfo = Mono.Unix.UnixFileSystemInfo.GetFileSystemEntry(LPath)
        Dim LMode As Mono.Unix.FileAccessPermissions = LInfo.FileAccessPermissions
        Dim LEntries As New List(Of String), LTypes As New List(Of String)
        Dim LHost As String = Environment.MachineName.ToUpper() & "\"
        Perm.Add(LEntries, LTypes, LHost & LInfo.OwnerUser.UserName, "User", Perm.Name((CInt(LMode) >> 6) And 7, True))
        Perm.Add(LEntries, LTypes, LHost & LInfo.OwnerGroup.GroupName, "Group", Perm.Name((CInt(LMode) >> 3) And 7, False))
        Perm.Add(LEntries, LTypes, "Everyone", "Group", Perm.Name(CInt(LMode) And 7, False))
        ACount = LEntries.Count
        AAclTypes = LTypes.ToArray()
        Return LEntries.ToArray()
    End Function

End Class

<ProgId("SHARES_SP.CSPSharePerm")> Public Class CSPSharePerm

    ' "valid users" (names, "@group" or "+group") get the share's access; with none, Everyone.
    Public Function GetSharePermissions(ByVal AServer As String, ByVal AShare As String, ByRef ACount As Object, ByRef AAclTypes As Object) As String()
        Dim LShares = SmbConf.DiskShares()
        If Not SmbConf.IsThisHost(AServer) Or Not LShares.ContainsKey(AShare) Then Err.Raise(76, , "Share not found: \\" & AServer & "\" & AShare)
        Dim LShare = LShares(AShare)
        Dim LWritable As Boolean = Not SmbConf.YesNo(SmbConf.Setting(LShare, "read only", "yes")) Or _
            SmbConf.YesNo(SmbConf.Setting(LShare, "writable", SmbConf.Setting(LShare, "writeable", SmbConf.Setting(LShare, "write ok", "no"))))
        Dim LEntries As New List(Of String), LTypes As New List(Of String)
        Dim LHost As String = Environment.MachineName.ToUpper() & "\"
        For Each LUser As String In SmbConf.Setting(LShare, "valid users", "").Split(New Char() {" "c, ","c}, StringSplitOptions.RemoveEmptyEntries)
            If LUser.StartsWith("@") Or LUser.StartsWith("+") Then
                Perm.Add(LEntries, LTypes, LHost & LUser.TrimStart("@"c, "+"c), "Group", If(LWritable, "Change", "Read"))
            Else
                Perm.Add(LEntries, LTypes, LHost & LUser, "User", If(LWritable, "Change", "Read"))
            End If
        Next
        If LEntries.Count = 0 Then Perm.Add(LEntries, LTypes, "Everyone", "Group", If(LWritable, "Change", "Read"))
        ACount = LEntries.Count
        AAclTypes = LTypes.ToArray()
        Return LEntries.ToArray()
    End Function

End Class

Friend Module Perm

    Friend Sub Add(ByVal AEntries As List(Of String), ByVal ATypes As List(Of String), ByVal AName As String, ByVal AType As String, ByVal APerm As String)
        If APerm = "" Then Exit Sub
        AEntries.Add(AName & "@\@" & APerm)
        ATypes.Add(AType)
    End Sub

    ' Read, write and execute bits (4, 2, 1) named as in the callers' NTFS permission list; the
    ' owner, who may also change the permissions, has Full Control with all three. No bit, no entry.
    Friend Function Name(ByVal ABits As Integer, ByVal AIsOwner As Boolean) As String
        Select Case ABits
            Case 7 : Return If(AIsOwner, "Full Control", "Modify")
            Case 6 : Return "Special Access (RW)"
            Case 5 : Return "Read & Execute"
            Case 4 : Return "Read"
            Case 2 : Return "Write"
            Case 0 : Return ""
            Case Else : Return "Special Access"
        End Select
    End Function

End Module
