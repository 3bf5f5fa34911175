' Downloads from file URLs into a bin folder's Install folder, the install instructions,
' roll-out and roll-back, and the SOInstaller folder helpers.
Public Class InstallerTests
    Implements IDisposable

    ''' <summary>
    ''' Each test instance gets its own unique folder under the temp path, and every other path
    ''' hangs off it, so tests never share files.
    ''' </summary>
    Private ReadOnly Root As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"))
    Private ReadOnly Source As String = Path.Combine(Root, "server")
    Private ReadOnly Bin As String = Path.Combine(Root, "bin")
    Private ReadOnly Install As String = Path.Combine(Root, "bin", "Install")

    ''' <summary>
    ''' Sets up the fixture. a.txt exists on both sides (v2 on the server, v1 in bin), b.txt only on
    ''' the server and c.txt only in bin, so a test can tell replaced, added and untouched files
    ''' apart.
    ''' </summary>
    Public Sub New()
        Directory.CreateDirectory(Source)
        Directory.CreateDirectory(Bin)
        File.WriteAllText(Path.Combine(Source, "a.txt"), "a v2")
        File.WriteAllText(Path.Combine(Source, "b.txt"), "b new")
        File.WriteAllText(Path.Combine(Bin, "a.txt"), "a v1")
        File.WriteAllText(Path.Combine(Bin, "c.txt"), "c kept")
    End Sub

    ''' <summary>
    ''' Removes the whole tree, including Install, Backup and any instructions file a test left
    ''' behind.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(Root, True)
    End Sub

    ''' <summary>
    ''' Each item downloads a file URL built from Source and targets Bin, so downloads land in Bin's
    ''' Install folder.
    ''' </summary>
    Private Function Package(ByVal key As String, ByVal ParamArray files() As String) As SOInstallPackage
        Package = New SOInstallPackage(key)
        For Each f In files
            Package.Add(New SOInstallItem(New Uri(Path.Combine(Source, f)).AbsoluteUri, Bin))
        Next
    End Function

    Private Shared Function Names(ByVal folder As String) As String()
        Return Directory.GetFiles(folder).Select(Function(f) Path.GetFileName(f)).OrderBy(Function(f) f, StringComparer.Ordinal).ToArray()
    End Function

    <Fact>
    Public Sub UpdateDownloadsIntoInstallThenInstructionsRollOut()
        Call New SOInstaller().CreateInstallDirectory(Bin)
        Dim client As New SOInstallClient With {.Title = "Release 2"}
        Dim progress As New List(Of Integer), status As New List(Of String)
        AddHandler client.Progress, Sub(p) progress.Add(p)
        AddHandler client.Status, Sub(s) status.Add(s)
        client.Add(Package("Main", "a.txt", "b.txt"))
        Assert.True(client.Update())
        Assert.Equal({"a.txt", "b.txt"}, Names(Install))
        ' Progress is reported once per finished file as a share of the total: after 1 of 2 files
        ' it is 50, and after 2 of 2 it is 100.
        Assert.Equal({50, 100}, progress)
        Assert.Contains("Downloading...b.txt", status)
        Assert.Equal("Update complete!", status.Last())

        ' Nothing has been written to Bin yet, so there are no instructions and no update is
        ' required.
        Assert.False(client.RequiresUpdate(Bin))
        Dim none As New SOInstallClient
        none.Add(New SOInstallPackage("Empty") With {.Success = False})
        ' A package whose Success is False makes Write refuse, and it leaves no instructions
        ' behind.
        Assert.False(none.Write(Bin))
        Assert.False(none.RequiresUpdate(Bin))
        Assert.True(client.Write(Bin))
        Assert.True(client.RequiresUpdate(Bin))
        Dim rollout As New SOInstallClient
        Assert.True(rollout.Read(Bin))
        Assert.Equal("Release 2", rollout.Title)
        Assert.True(rollout.HasPendingInstallation)
        ' Roll-out copies Install over Bin: a.txt is replaced, b.txt is added, c.txt is kept, and
        ' the Install folder is removed. The instructions file stays until
        ' DeleteInstallInstructions.
        Assert.True(rollout.RollOutUpdate())
        Assert.Equal({"Install.Instructions.xml", "a.txt", "b.txt", "c.txt"}, Names(Bin))
        Assert.Equal("a v2", File.ReadAllText(Path.Combine(Bin, "a.txt")))
        Assert.False(Directory.Exists(Install))
        Assert.True(rollout.DeleteInstallInstructions(Bin))
        Assert.False(rollout.RequiresUpdate(Bin))
    End Sub

    <Fact>
    Public Sub CheckPointDownloadsAreRolledUpIntoInstall()
        Dim client As New SOInstallClient With {.UseDownloadCheckPoint = True}
        client.Add(Package("Main", "a.txt", "b.txt"))
        Assert.True(client.Update())
        Assert.Equal({"a.txt", "b.txt"}, Names(Install))
        ' The checkpoint downloads are moved up into Install and their subfolder is gone
        ' afterwards.
        Assert.False(Directory.Exists(Path.Combine(Install, "CheckPoint")))
        Dim empty As New SOInstallClient With {.UseDownloadCheckPoint = True}
        empty.Add(New SOInstallPackage("Empty"))
        ' A package with no items still counts as a successful update when checkpoints are on.
        Assert.True(empty.Update())
    End Sub

    <Fact>
    Public Sub CancelStopsTheDownloads()
        Call New SOInstaller().CreateInstallDirectory(Bin)
        Dim client As New SOInstallClient
        ' Cancels as soon as the first progress report arrives, after a.txt, so b.txt is never
        ' fetched.
        AddHandler client.Progress, Sub(p) client.CancelUpdate()
        client.Add(Package("Main", "a.txt", "b.txt"))
        Assert.False(client.Update())
        Assert.True(client.UpdateCanceled)
        Assert.Equal({"a.txt"}, Names(Install))
    End Sub

    <Fact>
    Public Sub AFailedCriticalPackageCleansUpAndWriteRefuses()
        Call New SOInstaller().CreateInstallDirectory(Bin)
        Dim client As New SOInstallClient
        Dim failed As Boolean
        AddHandler client.MasterPackageFailed, Sub() failed = True
        client.Add(Package("Main", "a.txt"))
        ' missing.txt does not exist in Source, so this download fails, and because the package is
        ' critical the whole update fails.
        Dim critical = Package("Core", "missing.txt")
        critical.IsCritcalPackage = True
        client.Add(critical)
        Assert.False(client.Update())
        Assert.True(failed)
        Assert.False(client.Success)
        ' The failure removes the Install folder, including a.txt, which had downloaded fine.
        Assert.False(Directory.Exists(Install))
        Assert.False(client.Write(Bin))
        Assert.False(client.RequiresUpdate(Bin))
    End Sub

    <Fact>
    Public Sub ReadOfAMissingFileFails()
        Assert.False(New SOInstallClient().Read(Bin))
    End Sub

    <Fact>
    Public Sub BeforeRolloutMayCancelAnItem()
        Call New SOInstaller().CreateInstallDirectory(Bin)
        Dim client As New SOInstallClient
        client.Add(Package("Main", "a.txt"))
        client.Update()
        ' The handler sets the ByRef flag for a.txt only, so that item is skipped. Bin keeps v1
        ' and the download stays in Install.
        AddHandler client.BeforeRollout, Sub(item As SOInstallItem, ByRef cancel As Boolean) cancel = (item.Filename = "a.txt")
        client.RollOutUpdate()
        Assert.Equal("a v1", File.ReadAllText(Path.Combine(Bin, "a.txt")))
        Assert.Equal({"a.txt"}, Names(Install))
    End Sub

    <Fact>
    Public Sub AFailedRolloutIsRolledBackFromTheBackup()
        Dim installer As New SOInstaller
        installer.CreateInstallDirectory(Bin)
        File.WriteAllText(Path.Combine(Install, "a.txt"), "a v2")
        File.WriteAllText(Path.Combine(Install, "c.txt"), "c v2")
        ' z.txt in bin leads into a read-only system folder, so copying z.txt fails part way.
        File.WriteAllText(Path.Combine(Install, "z.txt"), "z")
        Diagnostics.Process.Start("ln", "-s /proc/sys " & Path.Combine(Bin, "z.txt")).WaitForExit()
        ' Both roll-out paths are run against the broken z.txt: first the installer on its own,
        ' then a client whose only item is critical.
        Assert.False(installer.RollOutUpdate(Bin))
        Dim client As New SOInstallClient
        Dim critical = Package("Main", "z.txt")
        ' The package holds only z.txt, so Items(1) is that item.
        CType(critical.Items(1), SOInstallItem).Critical = True
        client.Add(critical)
        Assert.False(client.RollOutUpdate())
        Diagnostics.Process.Start("rm", Path.Combine(Bin, "z.txt")).WaitForExit()
        ' After the failure, a.txt and c.txt are restored from the backup. This holds for c.txt
        ' too, even though Install had a c v2.
        Assert.Equal("a v1", File.ReadAllText(Path.Combine(Bin, "a.txt")))
        Assert.Equal("c kept", File.ReadAllText(Path.Combine(Bin, "c.txt")))
        ' The backup holds the Bin originals of the files that roll-out was replacing.
        Assert.Equal({"a.txt", "c.txt"}, Names(Path.Combine(Install, "Backup")))
    End Sub

    <Fact>
    Public Sub InstallerPreparesInstallsAndRemovesTheInstallFolder()
        Dim installer As New SOInstaller
        ' A bin folder that does not exist yields Nothing instead of an Install folder.
        Assert.Null(installer.CreateInstallDirectory(Path.Combine(Root, "nowhere")))
        Assert.Equal(Bin & "\Install\", installer.CreateInstallDirectory(Bin))
        Assert.False(installer.HasPendingInstallation(Bin))
        ' Checking an empty Install folder also removed it, because it was created just above.
        Assert.False(Directory.Exists(Install))
        installer.CreateInstallDirectory(Bin)
        File.WriteAllText(Path.Combine(Install, "a.txt"), "a v3")
        Assert.True(installer.HasPendingInstallation(Bin))
        Assert.True(installer.CanInstallFile(Path.Combine(Bin, "a.txt")))
        ' A target that does not exist yet is also installable.
        Assert.True(installer.CanInstallFile(Path.Combine(Bin, "absent.txt")))
        Assert.True(installer.Install(Bin))
        Assert.Equal("a v3", File.ReadAllText(Path.Combine(Bin, "a.txt")))
        Assert.False(Directory.Exists(Install))
        ' A second Install with no Install folder left reports False.
        Assert.False(installer.Install(Bin))
        installer.CreateInstallDirectory(Bin)
        File.WriteAllText(Path.Combine(Install, "b.txt"), "b")
        Assert.True(installer.DeleteInstallDirectory(Bin, True))
        Assert.True(Directory.Exists(Install))
        Assert.True(installer.DeleteInstallDirectory(Bin, False))
        Assert.False(Directory.Exists(Install))
    End Sub
End Class
