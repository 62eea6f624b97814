''' <summary>
''' Tests Form1 by running it in a fresh random working folder for each test instance and driving it
''' through Answer, which clicks through the folder dialog and collects the texts of the message
''' boxes for checking. Tests that need the suite folder create it first. After that, loading the
''' form creates the list file. The list file sits at one fixed path shared by every test. A folder
''' counts as locked when its owner permission bits are all cleared, because the file-security calls
''' are carried out as Unix permission changes.
''' </summary>
Public Class Form1Tests
    Private Const ListFile As String = "C:\ProgramData\LormeNixTSTemp\LF.txt"
    ''' <summary>
    ''' A random name gives each test instance its own empty folder.
    ''' </summary>
    Private ReadOnly Folder As String = IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName())

    Public Sub New()
        IO.Directory.CreateDirectory(Folder)
        ' Relative paths such as "chosen", and backslash paths that Linux reads as plain names,
        ' resolve inside this folder.
        Environment.CurrentDirectory = Folder
    End Sub

    Private Shared Function OwnerPermissions(ByVal path As String) As Mono.Unix.FileAccessPermissions
        ' Masks the result down to the owner bits, so 0 means locked and UserReadWriteExecute
        ' means unlocked.
        Return New Mono.Unix.UnixDirectoryInfo(path).FileAccessPermissions And Mono.Unix.FileAccessPermissions.UserReadWriteExecute
    End Function

    ' The suite's folder that Form1 looks for, in the working folder as Linux reads it; Form1_Load
    ' makes the temp folder that holds LF.txt.
    Private Sub InstallSuite()
        IO.Directory.CreateDirectory("C:\ProgramData\LormeNixTS")
    End Sub

    <Fact>
    Public Sub WithoutTheSuiteLockAndUnlockAreDisabled()
        Dim form As New Form1
        Assert.Equal({"LormeNix Antivirus Not Installed in this Computer"}, Answer(AddressOf form.Show))
        Assert.False(form.btnLock.Enabled)
        Assert.False(form.btnUnlock.Enabled)
        form.Close()
    End Sub

    <Fact>
    Public Sub TheListComesFromLFtxtWhichIsCreatedWhenMissingAndGoesBackToItOnClose()
        InstallSuite()
        Dim form As New Form1
        Assert.Empty(Answer(AddressOf form.Show))
        Assert.True(IO.Directory.Exists("C:\ProgramData\LormeNixTSTemp"))
        Assert.True(form.btnLock.Enabled AndAlso form.btnUnlock.Enabled)
        Assert.True(IO.File.Exists(ListFile))
        Assert.Empty(form.ListBox1.Items)
        form.Close()

        ' The file is written before the next form loads, so Form1_Load reads these two entries.
        IO.File.WriteAllLines(ListFile, {"/one", "/two"})
        form = New Form1
        Answer(AddressOf form.Show)
        Assert.Equal({"/one", "/two"}, form.ListBox1.Items.Cast(Of String))
        form.ListBox1.Items.Remove("/one")
        form.Close()
        ' Closing writes the remaining items back to the file, one per line.
        Assert.Equal({"/two"}, IO.File.ReadAllLines(ListFile))
    End Sub

    <Fact>
    Public Sub LockTakesTheOwnerPermissionsOfTheChosenFolderAndListsIt()
        InstallSuite()
        Dim chosen = IO.Directory.CreateDirectory("chosen").FullName
        Dim form As New Form1
        Answer(AddressOf form.Show)
        ' With the path preset, Answer only has to press OK on the folder dialog.
        form.FolderBrowserDialog1.SelectedPath = chosen
        Assert.Equal({"Folder Locked Successfully"}, Answer(AddressOf form.btnLock.PerformClick))
        Assert.Equal(0, OwnerPermissions(chosen))
        Assert.Equal({chosen}, form.ListBox1.Items.Cast(Of String))
        form.Close()
    End Sub

    <Fact>
    Public Sub UnlockGivesTheSelectedFolderItsOwnerPermissionsBackAndDropsIt()
        InstallSuite()
        Dim folders = {"one", "two"}.Select(Function(name) New Mono.Unix.UnixDirectoryInfo(IO.Directory.CreateDirectory(name).FullName)).ToArray()
        For Each locked In folders
            ' GroupRead alone leaves the owner bits at 0, so both folders start out locked.
            locked.FileAccessPermissions = Mono.Unix.FileAccessPermissions.GroupRead
        Next
        IO.File.WriteAllLines(ListFile, folders.Select(Function(locked) locked.FullName))
        Dim form As New Form1
        Answer(AddressOf form.Show)
        form.ListBox1.SelectedIndex = 0
        Assert.Equal({"Folder Unlocked Successfully"}, Answer(AddressOf form.btnUnlock.PerformClick))
        Assert.Equal(Mono.Unix.FileAccessPermissions.UserReadWriteExecute, OwnerPermissions(folders(0).FullName))
        ' Only the selected first folder gets its owner bits back.
        Assert.Equal(0, OwnerPermissions(folders(1).FullName))
        Assert.Equal({folders(1).FullName}, form.ListBox1.Items.Cast(Of String))
        form.Close()
    End Sub

    <Fact>
    Public Sub ACancelledDialogOrNothingSelectedOnlyTellsTheUser()
        InstallSuite()
        Dim form As New Form1
        Answer(AddressOf form.Show)
        ' Passing False makes Answer press Cancel in the folder dialog.
        Assert.Equal({"Please Select One Folder, then Click OK"}, Answer(AddressOf form.btnLock.PerformClick, False))
        Assert.Empty(form.ListBox1.Items)
        ' The list is empty, so no item is selected.
        Assert.Equal({"Please Select One Folder From List"}, Answer(AddressOf form.btnUnlock.PerformClick))
        form.Close()
    End Sub
End Class
