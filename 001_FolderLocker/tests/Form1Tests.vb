Public Class Form1Tests
    Private ReadOnly Folder As String = IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName())

    Public Sub New()
        IO.Directory.CreateDirectory(Folder)
        Environment.CurrentDirectory = Folder
    End Sub

    <Fact>
    Public Sub WithoutTheSuiteLockAndUnlockAreDisabled()
        Dim form As New Form1
        Assert.Equal({"LormeNix Antivirus Not Installed in this Computer"}, Answer(AddressOf form.Show))
        Assert.False(form.btnLock.Enabled)
        Assert.False(form.btnUnlock.Enabled)
        form.Close()
    End Sub
End Class
