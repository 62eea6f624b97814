' Stand-in for Windows file security, compiled into FolderLocker only off Windows, where Mono has
' none: the rule that Form1 writes, Deny FullControl for the current user, is kept as the folder's
' Unix permissions for its owner, cleared while the rule stands. These types sit in the root
' namespace, so Form1's calls reach them before the ones it imports.
Imports System.Security.AccessControl
Imports Mono.Unix

Public Class FileSystemAccessRule
    Friend ReadOnly DeniesTheUser As Boolean

    Public Sub New(ByVal identity As String, ByVal rights As FileSystemRights, ByVal type As AccessControlType)
        DeniesTheUser = identity = Environment.UserName AndAlso rights = FileSystemRights.FullControl AndAlso type = AccessControlType.Deny
    End Sub
End Class

Public Class FileSystemSecurity
    Friend UserDenied As Boolean

    Public Sub AddAccessRule(ByVal rule As FileSystemAccessRule)
        UserDenied = UserDenied OrElse rule.DeniesTheUser
    End Sub

    Public Sub RemoveAccessRule(ByVal rule As FileSystemAccessRule)
        UserDenied = UserDenied AndAlso Not rule.DeniesTheUser
    End Sub
End Class

Public Class File
    Public Shared Function GetAccessControl(ByVal path As String) As FileSystemSecurity
        Dim entry = UnixFileSystemInfo.GetFileSystemEntry(path)
        Return New FileSystemSecurity With {.UserDenied = (entry.FileAccessPermissions And FileAccessPermissions.UserReadWriteExecute) = 0}
    End Function

    Public Shared Sub SetAccessControl(ByVal path As String, ByVal security As FileSystemSecurity)
        Dim entry = UnixFileSystemInfo.GetFileSystemEntry(path)
        If security.UserDenied Then
            entry.FileAccessPermissions = entry.FileAccessPermissions And Not FileAccessPermissions.UserReadWriteExecute
        Else
            entry.FileAccessPermissions = entry.FileAccessPermissions Or FileAccessPermissions.UserReadWriteExecute
        End If
    End Sub

    ' Form1_FormClosed saves the list through this class too: handed on to System.IO.File.
    Public Shared Sub WriteAllText(ByVal path As String, ByVal contents As String)
        System.IO.File.WriteAllText(path, contents)
    End Sub
End Class
