' Stand-in for Scripting.FileSystemObject (scrrun.dll), on System.IO: the members the code calls.
' The drives are this machine's mount points (System.IO.DriveInfo); a drive's name and
' DriveLetter are its mount point ("/"), and GetDrive also takes that name with the ":" the code
' appends. A share "\\server\share" of this host (Samba, see SHARES_SP.SmbConf) is a network drive.
' FileSystem: the code reads a drive's permissions only where FileSystem is "NTFS", the Windows
' file system that keeps owners and permissions. A Linux file system keeps them too (owner,
' group, mode), so a drive reports "NTFS" unless its file system keeps none (FAT, exFAT, CD).
' Paths may use "\" as separator. Failures raise the FileSystemObject's error numbers.
Imports SHARES_SP

<System.Runtime.InteropServices.ProgId("Scripting.FileSystemObject")> Public Class FileSystemObject

    Public ReadOnly Property Drives() As List(Of Drive)
        Get
            Dim LDrives As New List(Of Drive)
            For Each LInfo As IO.DriveInfo In IO.DriveInfo.GetDrives()
                LDrives.Add(New Drive(LInfo, LInfo.Name, 0))
            Next
            Return LDrives
        End Get
    End Property

    Public Function GetDrive(ByVal ADriveSpec As String) As Drive
        Dim LSpec As String = ADriveSpec.Trim()
        If LSpec.EndsWith(":") Then LSpec = LSpec.Substring(0, LSpec.Length - 1)
        If LSpec.StartsWith("\\") Then
            Dim LPath As String = SmbConf.LocalPath(LSpec)
            If Not IsNothing(LPath) Then Return New Drive(MountOf(LPath), LSpec, 3)
        Else
            For Each LInfo As IO.DriveInfo In IO.DriveInfo.GetDrives()
                If LInfo.Name = SmbConf.LocalPath(LSpec) Or LInfo.Name = SmbConf.LocalPath(LSpec) & "/" Then Return New Drive(LInfo, LInfo.Name, 0)
            Next
        End If
        Err.Raise(68, , "Device unavailable")
        Return Nothing
    End Function

    ' "\\server\share" for a share path, else the mount point that holds the path ("" if relative).
    Public Function GetDriveName(ByVal APath As String) As String
        If APath.StartsWith("\\") Then
            Dim LParts() As String = APath.Substring(2).Split("\"c)
            Return "\\" & LParts(0) & If(LParts.Length > 1, "\" & LParts(1), "")
        End If
        If Not IO.Path.IsPathRooted(SmbConf.LocalPath(APath)) Then Return ""
        Return MountOf(SmbConf.LocalPath(APath)).Name
    End Function

    Public Function DriveExists(ByVal ADriveSpec As String) As Boolean
        Try
            Return Not IsNothing(GetDrive(ADriveSpec))
        Catch
            Return False
        End Try
    End Function

    Public Function FolderExists(ByVal AFolderSpec As String) As Boolean
        Return IO.Directory.Exists(SmbConf.LocalPath(AFolderSpec) & "")
    End Function

    Public Function FileExists(ByVal AFileSpec As String) As Boolean
        Return IO.File.Exists(SmbConf.LocalPath(AFileSpec) & "")
    End Function

    Public Function GetFolder(ByVal AFolderPath As String) As Folder
        If Not FolderExists(AFolderPath) Then Err.Raise(76, , "Path not found")
        Return New Folder(IO.Path.GetFullPath(SmbConf.LocalPath(AFolderPath)))
    End Function

    Public Function GetFile(ByVal AFilePath As String) As File
        If Not FileExists(AFilePath) Then Err.Raise(53, , "File not found")
        Return New File(New IO.FileInfo(SmbConf.LocalPath(AFilePath)))
    End Function

    Public Function GetExtensionName(ByVal APath As String) As String
        Return IO.Path.GetExtension(SmbConf.LocalPath(APath).TrimEnd("/"c)).TrimStart("."c)
    End Function

    ' The mount point with the longest name that holds the path.
    Private Function MountOf(ByVal ALocalPath As String) As IO.DriveInfo
        Dim LFull As String = IO.Path.GetFullPath(ALocalPath).TrimEnd("/"c) & "/"
        Dim LBest As IO.DriveInfo = Nothing
        For Each LInfo As IO.DriveInfo In IO.DriveInfo.GetDrives()
            If LFull.StartsWith(LInfo.Name.TrimEnd("/"c) & "/") AndAlso (IsNothing(LBest) OrElse LInfo.Name.Length > LBest.Name.Length) Then LBest = LInfo
        Next
        If IsNothing(LBest) Then Err.Raise(68, , "Device unavailable")
        Return LBest
    End Function

End Class

Public Class Drive

    Private ReadOnly mInfo As IO.DriveInfo
    Private ReadOnly mName As String
    Private ReadOnly mType As Integer

    ' AType 0 takes the type from the mount; 3 is a network drive.
    Friend Sub New(ByVal AInfo As IO.DriveInfo, ByVal AName As String, ByVal AType As Integer)
        mInfo = AInfo
        mName = AName
        mType = AType
    End Sub

    Public ReadOnly Property DriveLetter() As String
        Get
            Return mName
        End Get
    End Property

    ' 0 unknown, 1 removable, 2 fixed, 3 network, 4 CD-ROM, 5 RAM disk.
    Public ReadOnly Property DriveType() As Integer
        Get
            If mType <> 0 Then Return mType
            Select Case mInfo.DriveType
                Case IO.DriveType.Removable : Return 1
                Case IO.DriveType.Fixed : Return 2
                Case IO.DriveType.Network : Return 3
                Case IO.DriveType.CDRom : Return 4
                Case IO.DriveType.Ram : Return 5
                Case Else : Return 0
            End Select
        End Get
    End Property

    Public ReadOnly Property FileSystem() As String
        Get
            Select Case mInfo.DriveFormat.ToLower()
                Case "vfat", "msdos", "fat", "fat32" : Return "FAT32"
                Case "exfat" : Return "exFAT"
                Case "iso9660", "udf" : Return "CDFS"
                Case Else : Return "NTFS"
            End Select
        End Get
    End Property

    Public ReadOnly Property IsReady() As Boolean
        Get
            Return mInfo.IsReady
        End Get
    End Property

    Public ReadOnly Property TotalSize() As Double
        Get
            Return mInfo.TotalSize
        End Get
    End Property

    Public ReadOnly Property AvailableSpace() As Double
        Get
            Return mInfo.AvailableFreeSpace
        End Get
    End Property

End Class

Public Class Folder

    Private ReadOnly mPath As String

    Friend Sub New(ByVal APath As String)
        mPath = APath
    End Sub

    Public ReadOnly Property Path() As String
        Get
            Return mPath
        End Get
    End Property

End Class

Public Class File

    Private ReadOnly mInfo As IO.FileInfo

    Friend Sub New(ByVal AInfo As IO.FileInfo)
        mInfo = AInfo
    End Sub

    Public ReadOnly Property Size() As Double
        Get
            Return mInfo.Length
        End Get
    End Property

    ' Windows names a type it has no entry for after its extension: "PDF File", or "File".
    Public ReadOnly Property Type() As String
        Get
            Return (mInfo.Extension.TrimStart("."c).ToUpper() & " File").Trim()
        End Get
    End Property

    Public ReadOnly Property DateLastModified() As Date
        Get
            Return mInfo.LastWriteTime
        End Get
    End Property

End Class
