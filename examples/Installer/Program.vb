' Downloads files into a bin folder's Install folder, writes and reads back the install
' instructions, rolls the update out and lists the bin folder:
'   Installer.exe URL-FOLDER BIN-FOLDER FILE [FILE...]
Module Program
    Function Main(ByVal args() As String) As Integer
        If args.Length < 3 Then
            Console.Error.WriteLine("usage: Installer URL-FOLDER BIN-FOLDER FILE [FILE...]")
            Return 2
        End If
        Dim url As String = args(0).TrimEnd("/"c) & "/"
        Dim bin As String = args(1)

        Dim installer As New SOInstaller
        Console.WriteLine("Install folder: " & installer.CreateInstallDirectory(bin))

        Dim client As New SOInstallClient
        ' All files go into one package marked critical, so a failed download raises
        ' MasterPackageFailed, which is reported below.
        Dim package As New SOInstallPackage("Main") With {.IsCritcalPackage = True}
        For Each file As String In args.Skip(2)
            package.Add(New SOInstallItem(url & file, bin))
        Next
        client.Add(package)
        AddHandler client.Progress, Sub(p) Console.WriteLine("Progress: " & p & "%")
        AddHandler client.Status, Sub(s) Console.WriteLine("Status: " & s)
        AddHandler client.MasterPackageFailed, Sub() Console.WriteLine("A critical package failed.")
        ' OrElse stops before Write when Update fails; either failure ends the run with exit code
        ' 1, wrong usage gives 2 and success 0.
        If Not client.Update() OrElse Not client.Write(bin) Then Return 1

        ' A second client knows nothing of the download and rebuilds its work only from the
        ' instructions Write left in the bin folder.
        Dim rollout As New SOInstallClient
        AddHandler rollout.Status, Sub(s) Console.WriteLine("Status: " & s)
        Console.WriteLine("Requires update: " & rollout.RequiresUpdate(bin))
        If Not rollout.Read(bin) Then Return 1
        rollout.RollOutUpdate()
        ' The instructions are removed only after the rollout, so a run that returns early leaves
        ' them for a later Read.
        rollout.DeleteInstallInstructions(bin)

        Console.WriteLine("Bin folder:")
        For Each f As String In System.IO.Directory.GetFileSystemEntries(bin)
            Console.WriteLine("  " & System.IO.Path.GetFileName(f))
        Next
        Return 0
    End Function
End Module
