Imports System.IO
Imports RALMETEC.Utility
Imports System.Net

'Helps with software update and other auto installation
Public NotInheritable Class SOInstaller

    'Only RALMETECHelp functions shall be used, nothing is shared here as its a line of code, and any update here, must be centralized and shared to be useful.
    Dim _RALMETECHelp As New RALMETEC.Utility.UtilityHub

    ''' <summary>
    ''' Stays Nothing until the WebProxy property is read or set; Download checks this field
    ''' directly rather than the property.
    ''' </summary>
    Dim _WebProxy As WebProxy
    Dim _UseDownloadCheckPoint As Boolean = False
    Property UseDownloadCheckPoint() As Boolean
        Get
            Return _UseDownloadCheckPoint
        End Get
        Set(ByVal value As Boolean)
            _UseDownloadCheckPoint = value
        End Set
    End Property
    Property WebProxy() As WebProxy
        Get
            ' The first read creates an empty proxy. Download then tries to use it, but with no
            ' Address the port check throws inside its own Try, so no proxy is applied.
            If _WebProxy Is Nothing Then _WebProxy = New WebProxy
            Return _WebProxy
        End Get
        Set(ByVal value As WebProxy)
            _WebProxy = value
        End Set
    End Property

    '/// <summary>
    '/// Rolls up the check point folder into the install folder to confirm that a download was successful
    '/// </summary>
    Function RollUpCheckPointFolder(ByVal BinFolder As String) As Boolean
        Try
            ' The checkpoint is deleted only after the copy returns, so a failed copy leaves the
            ' downloaded files in place and gives False.
            _RALMETECHelp.File.CopyFolder(GetCheckPointFolder(BinFolder), GetInstallFolder(BinFolder), False)
            _RALMETECHelp.File.DeleteFolder(GetCheckPointFolder(BinFolder))
            Return True
        Catch
            Return False
        End Try
    End Function

    Function GetCheckPointFolder(ByVal BinFolder As String) As String
        ' Under a bin folder, the Install staging folder is derived first, with CheckPoint and
        ' Backup nested inside it.
        Return GetInstallFolder(BinFolder) & "CheckPoint\"
    End Function

    Function GetInstallFolder(ByVal BinFolder As String) As String
        Return _RALMETECHelp.Path.EnsureValidFolderPath(_RALMETECHelp.Path.EnsureValidFolderPath(BinFolder, False) & "Install", False)
    End Function

    Function GetBackUpFolder(ByVal BinFolder As String) As String
        Return _RALMETECHelp.Path.EnsureValidFolderPath(GetInstallFolder(BinFolder) & "Backup", False)
    End Function

    Public Function HasPendingInstallation(ByVal BinFolder As String) As Boolean
        ' True only when the install folder directly holds at least one file. A missing folder
        ' makes GetFiles throw and gives False, and an empty one is removed as a side effect.
        BinFolder = _RALMETECHelp.Path.EnsureValidFolderPath(BinFolder, False)
        Try
            If Directory.GetFiles(GetInstallFolder(BinFolder)).Length = 0 Then
                'delete install dir if empty
                DeleteInstallDirectory(BinFolder, True)
                Return False
            End If
            Return True
        Catch
            Return False
        End Try
    End Function

    Public Function CanInstallFile(ByVal FileToOverwrite As String) As Boolean
        Dim _ReturnValue As Boolean = True
        ' A missing file counts as installable. An existing one passes only if it opens for
        ' writing with FileShare.None, so a file held open elsewhere makes the constructor throw
        ' and gives False.
        If File.Exists(FileToOverwrite) Then
            Dim str As FileStream = Nothing
            Try
                ' OpenOrCreate opens an existing file without truncating it, so the probe leaves
                ' its content unchanged.
                str = New FileStream(FileToOverwrite, FileMode.OpenOrCreate, FileAccess.Write, FileShare.None)
                _ReturnValue = str.CanWrite
                str.Close()
                str = Nothing
                Return _ReturnValue
            Catch
                Try
                    str.Close()
                Catch
                End Try
                str = Nothing
                Return False
            End Try
        End If
        Return True
    End Function

    Private Function CanInstallToFolder(ByVal Folder As String) As Boolean
        ' Only files directly inside the folder are probed; subfolders are not checked.
        For Each f As String In Directory.GetFiles(Folder)
            If Not CanInstallFile(f) Then Return False
        Next
        Return True
    End Function

    Public Function Install(ByVal BinFolder As String) As Boolean
        ' Staged files are moved only after every existing bin file passes CanInstallFile. True
        ' comes back only when the install folder ends with no files and is removed; every other
        ' path returns False.
        If Not HasPendingInstallation(BinFolder) Then Return False
        BinFolder = _RALMETECHelp.Path.EnsureValidFolderPath(BinFolder, False)
        If _RALMETECHelp.File.FolderExist(BinFolder) And _RALMETECHelp.File.FolderExist(GetInstallFolder(BinFolder)) Then
            Try
                Dim str As String
                Dim f As String

                For Each str In Directory.GetFiles(BinFolder)
                    If Not CanInstallFile(str) Then Return False
                Next

                For Each str In Directory.GetFiles(GetInstallFolder(BinFolder))
                    f = _RALMETECHelp.File.GetFileInfo(str).Name
                    ' An existing target is deleted first so the moved file can take its name.
                    If _RALMETECHelp.File.FileExist(BinFolder & f) Then _RALMETECHelp.File.DeleteFile(BinFolder & f)
                    _RALMETECHelp.File.MoveFile(str, BinFolder & f)
                Next

                'delete install dir if empty
                Try
                    If Directory.GetFiles(GetInstallFolder(BinFolder)).Length = 0 Then
                        DeleteInstallDirectory(BinFolder, True)
                        Return True
                    End If
                Catch
                End Try

            Catch
                Return False
            End Try
        Else
            Return False
        End If
    End Function

    '/// <summary>
    '/// Call this function to preapare the folder for a new installation
    '/// This function chains up the deletion of the current install directory in case installation is not required
    '/// </summary>
    Public Function CreateInstallDirectory(ByVal BinFolder As String) As String
        BinFolder = _RALMETECHelp.Path.EnsureValidFolderPath(BinFolder, False)
        If _RALMETECHelp.File.FolderExist(BinFolder) Then
            'make sure already there is no install directory
            DeleteInstallDirectory(BinFolder, True)
            ' An install folder that still holds files survives the delete above and is reused as
            ' it is; only a missing one is created.
            If Not _RALMETECHelp.File.FolderExist(GetInstallFolder(BinFolder)) Then _RALMETECHelp.File.CreateFolder(GetInstallFolder(BinFolder))
            Return _RALMETECHelp.Path.EnsureValidFolderPath(GetInstallFolder(BinFolder), False)
        Else
            Return Nothing
        End If
    End Function

    '/// <summary>
    '/// force a delete of the Install folder
    '/// </summary>
    Public Function DeleteInstallDirectory(ByVal BinFolder As String, ByVal OnlyIfEmpty As Boolean) As Boolean
        BinFolder = _RALMETECHelp.Path.EnsureValidFolderPath(BinFolder, False)
        If _RALMETECHelp.File.FolderExist(GetInstallFolder(BinFolder)) Then
            Try
                ' With OnlyIfEmpty the folder goes only when it holds no files directly. The
                ' result is True whenever the folder existed and nothing threw, even if it was
                ' kept.
                If OnlyIfEmpty Then
                    If Directory.GetFiles(GetInstallFolder(BinFolder)).Length = 0 Then _RALMETECHelp.File.DeleteFolder(GetInstallFolder(BinFolder))
                Else
                    _RALMETECHelp.File.DeleteFolder(GetInstallFolder(BinFolder))
                End If
                Return True
            Catch
                Return False
            End Try
        Else
            Return False
        End If
    End Function

    'checks to check if the download should be bypassed incase a previous download succeeded.
    Friend Function ByPassDownload(ByVal BinFolder As String, ByVal Filename As String) As Boolean
        ' Looks in the install folder, not the checkpoint, so with checkpoints on a file counts as
        ' downloaded only after RollUpCheckPointFolder has merged it.
        Return _RALMETECHelp.File.FileExist(GetInstallFolder(BinFolder) & Filename)
    End Function

    Public Function Download(ByVal BinFolder As String, ByVal URLWithFileName As String) As Boolean
        Dim f As String = URLWithFileName.Substring(URLWithFileName.LastIndexOf("/") + 1)
        URLWithFileName = URLWithFileName.Substring(0, URLWithFileName.LastIndexOf("/"))
        Return Download(BinFolder, URLWithFileName, f)
    End Function

    Public Function Download(ByVal BinFolder As String, ByVal URLFolder As String, ByVal Filename As String) As Boolean
        Try
            BinFolder = _RALMETECHelp.Path.EnsureValidFolderPath(BinFolder, False)
            If Not URLFolder.EndsWith("/") Then URLFolder &= "/"
            Dim f As String

            'download to checkpoint first if necessary
            If UseDownloadCheckPoint Then
                _RALMETECHelp.File.CreateFolder(GetCheckPointFolder(BinFolder))
                f = GetCheckPointFolder(BinFolder) & Filename
            Else
                f = GetInstallFolder(BinFolder) & Filename
            End If

            Dim WC As New System.Net.WebClient
            'set proxy
            Try
                ' Setting GlobalProxySelection.Select changes the default proxy for the whole
                ' process, not only for this WebClient. A port of 0 counts as no proxy.
                If _WebProxy IsNot Nothing AndAlso _WebProxy.Address.Port <> 0 Then
                    System.Net.GlobalProxySelection.Select = _WebProxy
                    WC.Credentials = _WebProxy.Credentials
                End If
            Catch
            End Try
            WC.DownloadFile(URLFolder & Filename, f)

            Return True
        Catch
            Return False
        End Try
    End Function

    Public Function RollBackUpdate(ByVal BinFolder As String) As Boolean
        BinFolder = _RALMETECHelp.Path.EnsureValidFolderPath(BinFolder, False)
        Try
            ' Copies whatever the backup folder holds back into the bin folder; any failure gives
            ' False.
            _RALMETECHelp.File.CopyFolder(GetBackUpFolder(BinFolder), BinFolder)
            Return True
        Catch
            Return False
        End Try
    End Function

    Friend Sub RollUpFailedUpdate(ByVal BinFolder As String)
        Try
            ' Deletes the whole install folder, inside which the checkpoint and backup folders are
            ' derived, and ignores any error.
            _RALMETECHelp.File.DeleteFolder(GetInstallFolder(BinFolder))
        Catch
        End Try
    End Sub

    Public Function RollOutUpdate(ByVal BinFolder As String) As Boolean
        Try
            ' Returns False without touching anything when there is no install folder or some bin
            ' file is locked.
            If Not _RALMETECHelp.File.FolderExist(GetInstallFolder(BinFolder)) Then Return False
            BinFolder = _RALMETECHelp.Path.EnsureValidFolderPath(BinFolder, False)
            If Not CanInstallToFolder(BinFolder) Then Return False

            With _RALMETECHelp.File
                ' Order matters here: the backup is emptied and refilled from the current bin
                ' folder before the staged files are copied over it, so the catch below has
                ' something to restore.
                .CreateFolder(GetBackUpFolder(BinFolder))
                .DeleteFolderContents(GetBackUpFolder(BinFolder), "*.*")
                .CopyFolder(BinFolder, GetBackUpFolder(BinFolder), True)
                .CopyFolder(GetInstallFolder(BinFolder), BinFolder, True)
            End With

            ' The install folder is removed whatever it holds, so a later HasPendingInstallation
            ' finds nothing pending.
            DeleteInstallDirectory(BinFolder, False)
            Return True
        Catch
            ' An exception at any step calls RollBackUpdate, which copies the backup folder's
            ' current content into the bin folder.
            RollBackUpdate(BinFolder)
            Return False
        End Try
    End Function

End Class
