Public Class Form1Tests
    Private Const ListFile As String = "C:\ProgramData\LormeNixTSTemp\LF.txt"
    Private ReadOnly Folder As String = IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName())

    Public Sub New()
        IO.Directory.CreateDirectory(Folder)
        Environment.CurrentDirectory = Folder
    End Sub

    ' The folders of the suite that Form1 looks for, in the working folder as Linux reads them.
    Private Sub InstallSuite()
        IO.Directory.CreateDirectory("C:\ProgramData\LormeNixTS")
        IO.Directory.CreateDirectory("C:\ProgramData\LormeNixTSTemp")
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
        Assert.True(form.btnLock.Enabled AndAlso form.btnUnlock.Enabled)
        Assert.True(IO.File.Exists(ListFile))
        Assert.Empty(form.ListBox1.Items)
        form.Close()

        IO.File.WriteAllLines(ListFile, {"/one", "/two"})
        form = New Form1
        Answer(AddressOf form.Show)
        Assert.Equal({"/one", "/two"}, form.ListBox1.Items.Cast(Of String))
        form.ListBox1.Items.Remove("/one")
        form.Close()
        Assert.Equal({"/two"}, IO.File.ReadAllLines(ListFile))
    End Sub
End Class
