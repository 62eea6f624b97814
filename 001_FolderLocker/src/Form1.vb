' Lets the user deny, and later restore, their own full access to chosen folders, keeping a list
' of locked folders between runs. Load reads the saved list into ListBox1 only when a fixed
' ProgramData folder exists. Lock adds a Deny rule and a list entry, Unlock removes the rule for
' the selected entry, and closing writes the list back.
Imports System.IO
Imports System.Security.AccessControl
Imports System.Text

Public Class Form1


    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub


    Private Sub btnLock_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLock.Click
        With FolderBrowserDialog1


            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                Dim FolderSecurity As FileSystemSecurity = File.GetAccessControl(.SelectedPath)
                ' A Deny entry for the current user name blocks this account's access even where
                ' Allow entries exist, until the identical rule is removed.
                FolderSecurity.AddAccessRule(New FileSystemAccessRule(Environment.UserName, FileSystemRights.FullControl, AccessControlType.Deny))
                File.SetAccessControl(.SelectedPath, FolderSecurity)

                ListBox1.Items.Add(.SelectedPath)

                MessageBox.Show("Folder Locked Successfully")

            Else
                MessageBox.Show("Please Select One Folder, then Click OK")
            End If
        End With
    End Sub

    Private Sub btnUnlock_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUnlock.Click
        If ListBox1.SelectedIndex >= 0 Then

            Dim FolderSecurity As FileSystemSecurity = File.GetAccessControl(ListBox1.SelectedItem)
            ' RemoveAccessRule matches on user, rights and Deny type, so this rule must mirror the
            ' one built in btnLock_Click.
            FolderSecurity.RemoveAccessRule(New FileSystemAccessRule(Environment.UserName, FileSystemRights.FullControl, AccessControlType.Deny))
            File.SetAccessControl(ListBox1.SelectedItem, FolderSecurity)

            ' The entry is removed only after the ACL is written, so if the ACL calls throw, the
            ' path stays listed.
            ListBox1.Items.Remove(ListBox1.SelectedItem)
            MessageBox.Show("Folder Unlocked Successfully")
        Else

            MessageBox.Show("Please Select One Folder From List")
        End If
    End Sub


    Private Sub Form1_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        Dim filePaths As New StringBuilder
        For Each filePath In ListBox1.Items

            filePaths.AppendLine(filePath)
        Next


        ' The list is saved only if Form1_Load read it (Lock is then enabled) and this folder
        ' exists, one path per line, which is the format Form1_Load reads back.
        If btnLock.Enabled AndAlso Directory.Exists("C:\ProgramData\LormeNixTSTemp") Then
            File.WriteAllText("C:\ProgramData\LormeNixTSTemp\LF.txt", filePaths.ToString)
        End If
    End Sub

    Public Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load


        Dim LocalLocation As String = "C:\ProgramData\LormeNixTS"
        If Directory.Exists(LocalLocation) = False Then
            MessageBox.Show("LormeNix Antivirus Not Installed in this Computer")
            ' With Lock disabled, Form1_FormClosed also skips saving the list.
            btnLock.Enabled = False
            btnUnlock.Enabled = False
        Else
            Dim ListFile As String = "C:\ProgramData\LormeNixTSTemp\LF.txt"
            ' CreateDirectory does nothing if the folder already exists, so the list file always
            ' has a folder to live in.
            Directory.CreateDirectory("C:\ProgramData\LormeNixTSTemp")
            If System.IO.File.Exists(ListFile) = False Then
                ' Disposing the stream from Create at once releases the file so ReadAllLines can
                ' open it.
                System.IO.File.Create(ListFile).Dispose()
            End If


            ' An empty file gives an empty array, so the list starts empty.
            Dim lockedFolders As String() = System.IO.File.ReadAllLines(ListFile)
            ListBox1.Items.AddRange(lockedFolders)
        End If

    End Sub
End Class
