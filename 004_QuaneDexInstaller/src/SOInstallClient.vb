' Drives a list of install packages through download, saving the install instructions, reloading
' them and rollout, and passes package events on to the consumer. Update and RollOutUpdate walk
' the packages in order and point _Pack at the current one, so the WithEvents handlers forward
' Progress, Status and BeforeRollout from that package only. Write saves each successful package
' as one DataTable, plus a "Header" table, into Install.Instructions.xml in a folder. Read
' rebuilds packages from that file and appends them to the list. DeleteInstallInstructions removes
' the file after rollout, and RequiresUpdate checks whether the file exists.
Option Strict Off
Option Explicit On

Public Class SOInstallClient
    ''' <summary>
    ''' cancel is passed by reference through _Pack_BeforeRollout, so a consumer handler that sets
    ''' it reaches the raising package.
    ''' </summary>
    Public Delegate Sub BeforeRolloutEventHandler(ByVal o As SOInstallItem, ByRef cancel As Boolean)
    Public Delegate Sub ProgressEventHandler(ByVal value As Int32)
    Public Delegate Sub CompleteEventHandler()
    Public Delegate Sub MasterPackageFailedEventHandler()
    Public Delegate Sub StatusEventHandler(ByVal value As String)

    ''' <summary>
    ''' Holds SOInstallPackage objects in the order they were added, and every loop runs in that
    ''' order. Items have no key, so adding the same package twice makes it run twice.
    ''' </summary>
    Private _Items As Collection = New Collection

    Public Event Progress As ProgressEventHandler
    Public Event Status As StatusEventHandler

    '*************************
    Private WithEvents _Pack As SOInstallPackage
    ''' <summary>
    ''' 1-based position of the package now being processed. Progress reports the packages done
    ''' before it plus its own share; for example, package 2 of 4 at 50 gives 38.
    ''' </summary>
    Private _CurrentPackage As Int32
    Public Event BeforeRollout As BeforeRolloutEventHandler
    Public Event Complete As CompleteEventHandler
    Public Event MasterPackageFailed As MasterPackageFailedEventHandler
    '*************************

    Private _UpdateCanceled As Boolean
    Private _Title As String = "Installer"
    Private _Created As Date = Now
    Private _UseDownloadCheckPoint As Boolean = False

    ''' <summary>
    ''' Starts True so Write works before any Update. Update sets it False only when a package halts
    ''' all downloads, and Write then refuses to save instructions.
    ''' </summary>
    Private _Success As Boolean = True

    Public ReadOnly Property Success() As Boolean
        Get
            Return _Success
        End Get
    End Property

    Public Property UseDownloadCheckPoint() As Boolean
        'Created 1/3/07 
        Get
            Return _UseDownloadCheckPoint
        End Get
        Set(ByVal value As Boolean)
            _UseDownloadCheckPoint = value
        End Set
    End Property

    'Added 6/25/06
    Public ReadOnly Property UpdateCanceled() As Boolean
        Get
            Return _UpdateCanceled
        End Get
    End Property

    'Added 1/3/07
    Public ReadOnly Property HasPendingInstallation() As Boolean
        Get
            ' Counts every package in the list, whether or not it succeeded, so Write can still
            ' return False when this is True.
            Return _Items.Count > 0
        End Get
    End Property


    'Added 6/25/06
    Public Sub CancelUpdate()
        ' Update reads this only after each package's Update call returns, so the package that is
        ' running is not stopped, but the packages after it are skipped.
        _UpdateCanceled = True
    End Sub

    Public Sub Clear() 'Added 1/3/07
        ' Only the package list is replaced; Success, UpdateCanceled, Title and Created keep their
        ' values.
        _Items = New Collection
    End Sub

    Public Property Created() As Date 'Added 1/3/07
        Get
            Return _Created
        End Get
        Set(ByVal value As Date)
            _Created = value
        End Set
    End Property
    Public Property Title() As String 'Added 1/3/07
        Get
            Return _Title
        End Get
        Set(ByVal value As String)
            _Title = value
        End Set
    End Property

    Public Sub Add(ByVal a As SOInstallPackage)
        Try
            _Items.Add(a)
        Catch : End Try
    End Sub

    Private Function GetInstallerFileName() As String
        Return "Install.Instructions.xml"
    End Function

    Private Function CreateTable() As DataTable 'Added 1/2/07
        Dim t As DataTable = New DataTable("Header")
        With t.Columns
            .Add("Title")
            .Add("Created")
        End With
        Return t
    End Function

    Private Sub WriteRow(ByVal r As DataRow)
        r("Title") = Title
        r("Created") = Created
    End Sub
    Private Sub ReadRow(ByVal r As DataRow)
        Try : Title = r("Title") : Catch : End Try
        Try : Created = r("Created") : Catch : End Try
    End Sub

    Public Function Write(ByVal Folder As String) As Boolean
        ' Also returns False right after an Update that halted, even though packages are still
        ' pending.
        If Not HasPendingInstallation Or Not _Success Then Return False ' 1/3/07

        If Not Folder.EndsWith("\") Then Folder &= "\"

        RaiseEvent Status("Writing install instructions...")
        ' The file is created or truncated only once there is something to write, so earlier
        ' instructions stay when no package succeeded.
        Dim s As System.IO.StreamWriter = Nothing
        Try
            Dim d As DataSet = New DataSet
            ' ti is first used only for its CreateTable, then reused as the loop variable. Read
            ' passes each non-Header table's name to the SOInstallPackage constructor.
            Dim ti As SOInstallItem = New SOInstallItem
            For Each p As SOInstallPackage In _Items
                If p.Success Then
                    'create new table only for successfully updated packages
                    d.Tables.Add(ti.CreateTable)
                    ' Index of the table just added, which receives this package's rows.
                    Dim i As Integer = d.Tables.Count - 1
                    For Each ti In p.Items
                        Dim r As DataRow = d.Tables(i).NewRow
                        ti.Write(r)
                        d.Tables(i).Rows.Add(r)
                    Next
                End If
            Next

            ' With no successful package, no file is opened and False is returned.
            If d.Tables.Count > 0 Then

                'add the header table
                Dim t As DataTable = CreateTable()
                Dim r As DataRow = t.NewRow
                WriteRow(r)
                t.Rows.Add(r)
                ' The header table is added last, and Read finds it by the name "Header".
                d.Tables.Add(t)

                ' GetXml writes data without a schema, so Read infers every column as a string.
                ' For example, Created is stored as text and converted back to Date in ReadRow;
                ' Option Strict Off allows that conversion.
                s = New System.IO.StreamWriter(Folder & GetInstallerFileName())
                s.Write(d.GetXml())
                Write = True
            Else
                Write = False
            End If
        Catch : Write = False
        Finally
            If s IsNot Nothing Then
                s.Flush()
                s.Close()
            End If
        End Try
        ' Replaces the "Writing" status with a neutral one once the work has finished.
        Try : RaiseEvent Status("...") : Catch : End Try
    End Function


    ''' <summary>
    ''' Loaded packages are appended to any already in the list. Read becomes True once a package
    ''' table is seen, and stays False if the file is missing, because the reader constructor then
    ''' throws to the outer Catch.
    ''' </summary>
    Public Function Read(ByVal Folder As String) As Boolean
        Try
            If Not Folder.EndsWith("\") Then Folder &= "\"

            Dim d As DataSet = New DataSet
            Dim s As System.IO.StreamReader = New System.IO.StreamReader(Folder & GetInstallerFileName)

            RaiseEvent Status("Loading install instructions...")
            Try
                d.ReadXml(s)

                s.Close()

                Dim ti As SOInstallItem
                Dim tp As SOInstallPackage
                Dim tr As DataRow
                Dim t As DataTable

                For Each t In d.Tables
                    ' Every table except "Header" becomes one package. Its rows become that
                    ' package's items in file order.
                    If t.TableName <> "Header" Then
                        tp = New SOInstallPackage(t.TableName)

                        For Each r As DataRow In t.Rows
                            ti = New SOInstallItem
                            ti.Read(r)
                            tp.Add(ti)
                        Next
                        Add(tp)
                        'created 1/3/07
                        Read = True
                    End If
                Next

                'created 1/3/07
                'open the header
                t = d.Tables("Header")
                ' Only the first header row is read. If the header table is absent, the exception
                ' goes to the inner Catch and Read is set False, but packages already added stay
                ' in the list.
                tr = t.Rows(0)
                ReadRow(tr)

            Catch
                s.Close()
                Read = False
            Finally
                s.Close()
            End Try
        Catch
            RaiseEvent Status("...")
        End Try
    End Function

    Public Function Update() As Boolean
        ' Resets the flags so a client can run Update again after a failed or canceled run.
        _Success = True
        _UpdateCanceled = False ' added 6/25/06
        _CurrentPackage = 0 'added 11/13/2005


        Try
            RaiseEvent Status("Initializing update downloads.")
        Catch : End Try

        Try
            For Each a As SOInstallPackage In _Items
                ' Reassigning _Pack moves the event subscription to this package. Progress is
                ' scaled by _CurrentPackage, so these two must change together.
                _Pack = a
                _CurrentPackage += 1 'added 11/13/2005

                a.Update(Me)
                ' A canceled run returns False without raising Complete, and leaves _Success True.
                If UpdateCanceled() Then ' 6/23/06
                    Return False
                End If
                ' One halting package rolls back every package in the list, including those not
                ' yet downloaded, and marks the whole run failed.
                If a.HaltAllDownloads() Then
                    Try : RaiseEvent MasterPackageFailed() : Catch : End Try
                    Try : RaiseEvent Status("A critical component failed to download! All other downloads will be canceled to protect against partial downloads. Your internet connection may have briefly disconnected.") : Catch : End Try
                    RollUpFailedUpdate()
                    _Success = False
                    Return False
                End If
            Next

            Try : RaiseEvent Complete() : Catch : End Try
            Try : RaiseEvent Status("Update complete!") : Catch : End Try
            Return True
        Catch
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns True whether or not the file existed, and False only when the check or the delete
    ''' throws.
    ''' </summary>
    Public Function DeleteInstallInstructions(ByVal InstallPackageFolder As String) As Boolean ' added 6/18/06
        'bring this back 1/3/07
        'cleans up the folder after roll-out
        Try
            RaiseEvent Status("Removing install instructions")

            If Not InstallPackageFolder.EndsWith("\") Then InstallPackageFolder &= "\"

            If System.IO.File.Exists(InstallPackageFolder & GetInstallerFileName()) Then
                System.IO.File.Delete(InstallPackageFolder & GetInstallerFileName())
            End If
            Return True
        Catch
            Return False
        End Try
    End Function

    ''' <summary>
    ''' True means a downloaded update is waiting for rollout in that folder. Any exception, such as
    ''' a Nothing folder, is reported as False.
    ''' </summary>
    Public Function RequiresUpdate(ByVal InstallPackageFolder As String) As Boolean 'added 6/18/06
        'determines if an update file already exists
        Try
            If Not InstallPackageFolder.EndsWith("\") Then InstallPackageFolder &= "\"

            Return System.IO.File.Exists(InstallPackageFolder & GetInstallerFileName())
        Catch : Return False : End Try
    End Function

    Private Sub RollUpFailedUpdate()
        'added 6/18/06
        Try : RaiseEvent Status("Cleaning up failed update download.") : Catch : End Try
        ' Calls every package, including those that succeeded, so nothing partial is left behind.
        For Each a As SOInstallPackage In _Items
            a.RollUpFailedUpdate()
        Next
    End Sub

    'starts rollout of a downloaded installation
    Public Function RollOutUpdate() As Boolean
        ' Progress restarts from 0 for the rollout pass. This pass does not check UpdateCanceled.
        _CurrentPackage = 0 'added 11/13/2005
        Try
            Try : RaiseEvent Status("Starting new updates roll out.") : Catch : End Try
            ' Stops at the first package whose rollout returns False. The later packages are not
            ' rolled out, and Complete is not raised.
            For Each p As SOInstallPackage In _Items
                _Pack = p
                _CurrentPackage += 1 'added 11/13/2005
                ' added 1/3/07
                'this allows you to track the progress. Only works if the consumer handles the update progress event

                'call the rollout
                If Not p.RollOutUpdate() Then Return False
            Next
            Try : RaiseEvent Complete() : Catch : End Try
            Try : RaiseEvent Status("Update complete!") : Catch : End Try
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    '*************************
    Private Sub _Pack_Progress(ByVal value As Integer) Handles _Pack.Progress
        'added 11/13/2005
        Try : RaiseEvent Progress(CInt((_CurrentPackage - 1 + value / 100) / _Items.Count * 100)) : Catch : End Try
    End Sub


    ''' <summary>
    ''' Raises the event with the same ByRef cancel, so the package sees what the consumer decided.
    ''' An exception in a handler is swallowed, and cancel keeps whatever value it had.
    ''' </summary>
    Private Sub _Pack_BeforeRollout(ByVal o As SOInstallItem, ByRef cancel As Boolean) Handles _Pack.BeforeRollout
        'added 11/13/2005
        Try : RaiseEvent BeforeRollout(o, cancel) : Catch : End Try
    End Sub

    ''' <summary>
    ''' Package status text is passed on unchanged, so the consumer sees one stream of messages from
    ''' the client and its packages.
    ''' </summary>
    Private Sub _Pack_Status(ByVal value As String) Handles _Pack.Status
        'Added 1/3/07
        Try : RaiseEvent Status(value) : Catch : End Try
    End Sub
    '*************************
End Class
