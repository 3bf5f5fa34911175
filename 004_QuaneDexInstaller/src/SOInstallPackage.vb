''' <summary>
''' Groups install items under a key and drives them through SOInstaller in two phases. Update
''' downloads each item not already present in its install folder. RollOutUpdate then copies each
''' bin folder's staged files into place. Progress and Status events report both phases, and
''' BeforeRollout lets a handler veto single items through its ByRef flag. Cancellation is checked
''' between downloads, through CancelUpdate or the client's own flag.
''' </summary>
Public Class SOInstallPackage

    Private _Items As New Collection
    Private _Key As String
    Private _Success As Boolean = True
    Public Event Progress(ByVal value As Integer)
    Public Event Status(ByVal value As String)
    Public Event BeforeRollout(ByVal o As SOInstallItem, ByRef cancel As Boolean)

    Private UpdateCanceled As Boolean

    Private _IsCritcalPackage As Boolean = False
    Public Property IsCritcalPackage() As Boolean
        Get
            Return _IsCritcalPackage
        End Get
        Set(ByVal value As Boolean)
            _IsCritcalPackage = value
        End Set
    End Property

    Public Sub CancelUpdate()
        UpdateCanceled = True
    End Sub

    Public Sub Clear()
        _Items = New Collection
    End Sub

    Property Success() As Boolean
        Get
            Return _Success
        End Get
        Set(ByVal Value As Boolean)
            _Success = Value
        End Set
    End Property

    Property Key() As String
        Get
            Return _Key
        End Get
        Set(ByVal Value As String)
            _Key = Value
        End Set
    End Property

    ReadOnly Property Count() As Integer
        Get
            Return _Items.Count
        End Get
    End Property

    ReadOnly Property Items() As Collection
        Get
            Try
                Return _Items
            Catch
                Return Nothing
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Items are keyed by bin folder plus file name. A second item for the same target makes
    ''' Collection.Add throw, and the Try leaves it out. The item's BinFolder also gains a trailing
    ''' backslash here.
    ''' </summary>
    Public Sub Add(ByVal a As SOInstallItem)
        Try
            If Not a.BinFolder.EndsWith("\") Then a.BinFolder &= "\"
            Dim k As String = a.BinFolder & a.DownloadURLPath.Substring(a.DownloadURLPath.LastIndexOf("/") + 1)
            _Items.Add(a, k)
        Catch
        End Try
    End Sub

    Friend Function HaltAllDownloads() As Boolean
        ' True only when the package is marked critical and Success has been left False by Update
        ' or the setter.
        Return IsCritcalPackage And Not Success
    End Function

    Public Function Update(ByVal c As SOInstallClient) As Boolean
        ' Success and the local cancel flag are reset on every run, and the fresh SOInstaller
        ' copies the client's checkpoint setting.
        Success = True
        Dim oInstaller As New SOInstaller
        oInstaller.UseDownloadCheckPoint = c.UseDownloadCheckPoint
        Dim DownloadCounter As Integer
        Dim itm As SOInstallItem = Nothing
        UpdateCanceled = False

        'download all files first
        For Each itm In _Items
            DownloadCounter += 1
            ' A file already in the install folder from an earlier run is marked as bypassed,
            ' which also skips the cancel check and the progress report for that item.
            If oInstaller.ByPassDownload(itm.BinFolder, itm.Filename) Then
                itm.ByPassDownload = True
            Else
                'SOInstaller cancel download
                If c.UpdateCanceled Or UpdateCanceled Then
                    UpdateCanceled = True
                    Success = False
                    Return False
                End If

                ' Progress is the share of items visited so far: with 4 items, the third reports
                ' CInt(3/4*100) = 75. Handler exceptions are swallowed so a failing listener
                ' cannot stop the download.
                Try : RaiseEvent Progress(CInt((DownloadCounter / _Items.Count) * 100)) : Catch : End Try
                Try : RaiseEvent Status("Downloading..." & itm.Filename) : Catch : End Try
                ' The first failed download returns False at once, leaving files already fetched
                ' in the checkpoint or install folder.
                If Not oInstaller.Download(itm.BinFolder, itm.DownloadURLPath) Then
                    itm.Success = False
                    Success = False
                    Return False
                End If
            End If
        Next

        'before moving all downloads, check to see if download check point is enabled and if so color items accordingly
        If c.UseDownloadCheckPoint Then
            Dim f As New RALMETEC.Utility.FileOperations
            If Success Then
                'all downloads succeeded at CheckPoint, so move the files to install folder
                For Each itm In _Items
                    ' Bypassed items have nothing in the checkpoint. For the rest, a checkpoint
                    ' copy whose item has Success False is deleted and turns the package result to
                    ' False.
                    If Not itm.ByPassDownload Then
                        If f.FileExist(oInstaller.GetCheckPointFolder(itm.BinFolder) & itm.Filename) Then
                            If Not itm.Success Then
                                Success = False
                                f.DeleteFile(oInstaller.GetCheckPointFolder(itm.BinFolder) & itm.Filename)
                            End If
                        End If
                    End If
                Next
                ' Each item's checkpoint is merged into its install folder and then deleted, which
                ' is what lets ByPassDownload find these files on a later run.
                For Each itm In _Items
                    oInstaller.RollUpCheckPointFolder(itm.BinFolder)
                Next
            End If
        End If

        Return Success
    End Function

    Friend Function RollUpFailedUpdate() As Boolean
        Dim oInstaller As New SOInstaller
        Dim itm As SOInstallItem
        For Each itm In _Items
            oInstaller.RollUpFailedUpdate(itm.BinFolder)
        Next
    End Function

    Public Function RollOutUpdate() As Boolean
        Dim cancel As Boolean
        Dim counter As Integer
        Dim oInstaller As New SOInstaller

        Try : RaiseEvent Status("Rolling out new updates.") : Catch : End Try

        Dim itm As SOInstallItem
        For Each itm In _Items
            cancel = False
            counter += 1
            ' cancel is reset for each item, so a handler's veto applies only to that item; vetoed
            ' items still count toward Progress.
            Try : RaiseEvent BeforeRollout(itm, cancel) : Catch : End Try
            Try : RaiseEvent Progress(CInt((counter / _Items.Count) * 100)) : Catch : End Try
            If Not cancel Then
                ' Only a critical item's failure can end the rollout; failures of other items are
                ' passed over and the loop goes on.
                If Not oInstaller.RollOutUpdate(itm.BinFolder) And itm.Critical Then
                    ' A failed roll-out leaves the Install folder; one that an earlier item of the
                    ' same bin folder already rolled out is gone.
                    If New RALMETEC.Utility.FileOperations().FolderExist(oInstaller.GetInstallFolder(itm.BinFolder)) Then Return False
                End If
            End If
        Next
        Return True
    End Function

    Sub New(ByVal MasterKey As String)
        _Key = MasterKey
    End Sub

End Class
