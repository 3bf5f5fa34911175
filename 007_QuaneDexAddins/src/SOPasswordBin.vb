' Hosts a password-bin workspace addin made of a subject text box and a credentials grid, both
' backed by one SOPasswordBinApplication instance held in _App. Host events (session start, data
' load and save, focus, option commands, HTML render) are routed into _App, and _App's events flow
' back to fill the controls, set the title, forward the dirty flag and switch the cursor. On load,
' host data goes to _App.LoadState, and the BeforeDataComplete and OnLoadDataComplete handlers
' fill the text box and grid and restore the cursor. On save, the grid is committed and copied
' into _App.Credentials before SaveState produces the stored data. Focus changes set
' _App.FocusMode and call HandleFocus, and the RequestHandleFocus handler recomputes which host
' commands are enabled.
Imports QuaneDex.Addin.Arguments
Imports QuaneDex.Addin.Core
Imports QuaneDex.Addin.BaseClasses
Imports QuaneDex.Addin.Extensions
Imports System.ComponentModel
Imports System.IO
Imports QuaneDex.Addin.IO
Imports System.Windows.Forms
Imports QuaneDex.Addin.DataWork
Imports QuaneDex.Addin.Utility
Imports System.Data
Imports EncryptionClass
Imports AppOptionsCommand = QuaneDex.Addin.Core.SOAddInExtensionBase.SOAppOptionsCommandEnum


Public NotInheritable Class SOPasswordBin
    Inherits SOWorkSpaceAddin

    Private WithEvents oSpellCheck As SOSpellCheck


    Private TextBoxControlArray() As String

    Private ItemIndex As Integer

    Private WithEvents _App As New SOPasswordBinApplication

    Private MouseDownLocation As New System.Drawing.Point
    Private CanAddFromCLick As Boolean

    Friend Function ItemsSelected() As Boolean
    End Function

    Private Sub _App_OnIsDirty() Handles _App.OnIsDirty
        ' Forwards _App's dirty notice to the host, so grid and subject edits surface as unsaved
        ' changes there.
        AddIn.IsDirty()
    End Sub


    Private Sub _App_BeforeDataComplete() Handles _App.BeforeDataComplete
        ' Pushes the loaded subject into the text box; TextChanged fires from this, and its
        ' handler writes back to Subject only when _App is not busy.
        Me.TextBox1.Text = _App.Subject
        ' Fills the grid from the loaded credentials; FromDataGrid in the save handler is the
        ' reverse step.
        _App.Credentials.SetDataGrid(Me.DataGridView1)
    End Sub

    Private Sub _App_OnLoadDataComplete() Handles _App.OnLoadDataComplete
        _App.HandleFocus()
        ' Undoes the wait cursor that the load request set.
        Cursor.Current = Cursors.Default
    End Sub

    Private Sub _App_RequestHandleFocus() Handles _App.RequestHandleFocus
        ' Any failing host call falls through to the next line, so the remaining commands still
        ' get their state.
        On Error Resume Next

        Dim hasItems As Boolean = ItemsSelected()
        ' True only when the subject box lacks focus and no label edit is running. Copy, Delete,
        ' Rename and Cut need both this and selected items; Select All needs only this.
        Dim CanPaste As Boolean = (Not Me.TextBox1.Focused) And Not (_App.IsLabelEditing)

        ' While loading, host command states are left as they are.
        If _App.IsLoading Then Exit Sub

        With AddIn
            .SupportsOptionCommand(AppOptionsCommand.soaOptionsCMD_SavePreferences, False)
            .SupportsOptionCommand(AppOptionsCommand.soaOptionsCMD_SaveChanges, False)
            .SupportsOptionCommand(AppOptionsCommand.soaOptionsCMD_AddinDevelopment, False)
            .SupportsOptionCommand(AppOptionsCommand.soaOptionsCMD_Copy, hasItems And CanPaste)
            .SupportsOptionCommand(AppOptionsCommand.soaOptionsCMD_Delete, hasItems And CanPaste)
            .SupportsOptionCommand(AppOptionsCommand.soaOptionsCMD_Rename, hasItems And CanPaste)
            .SupportsOptionCommand(AppOptionsCommand.soaOptionsCMD_Cut, hasItems And CanPaste)
            .SupportsOptionCommand(AppOptionsCommand.soaOptionsCMD_Print, True)
            .SupportsOptionCommand(AppOptionsCommand.soaOptionsCMD_SelectAll, CanPaste)
            .SupportsOptionCommand(AppOptionsCommand.soaOptionsCMD_SpellCheck, False)
        End With


        Me.btnRemove.Enabled = hasItems
        _App.FireClipBoardChange()

        If Me.TextBox1.Focused Then
            ' With the subject box focused, the form stops previewing keys, so keystrokes go
            ' straight to the text box.
            Me.FindForm.KeyPreview = False
            AddIn.SupportsOptionCommand(AppOptionsCommand.soaOptionsCMD_Find, False)
            AddIn.SupportsOptionCommand(AppOptionsCommand.soaOptionsCMD_Paste, False)
        End If

        AddIn.SupportsOptionCommand(AppOptionsCommand.soaOptionsCMD_Find, False)

    End Sub

    Private Sub SetAddinFocus(Optional ByVal i As SOPasswordBinApplication.EnumFocusMode = SOPasswordBinApplication.EnumFocusMode.ListFocus)
        'Catches errors related to addin faults.
        Try
            ' The mode is stored before HandleFocus runs so that call sees the new mode; any addin
            ' fault here is swallowed.
            _App.FocusMode = i
            AddIn.SetFocus()
            _App.HandleFocus()
        Catch
        End Try
    End Sub

    Private Sub SOPasswordBin_Addin_AfterAddinGotFocus() Handles MyBase.Addin_AfterAddinGotFocus
        _App.HandleFocus()
    End Sub

    ''' <summary>
    ''' Also reached from the context-menu handlers, so menu items and host commands share one path;
    ''' after any command the title is refreshed.
    ''' </summary>
    Private Sub SOPasswordBin_Addin_OptionCommandRequest(ByVal t As SOAddInExtensionBase.SOAppOptionsCommandEnum) Handles MyBase.Addin_OptionCommandRequest
        Select Case t
            Case AppOptionsCommand.soaOptionsCMD_AddinDevelopment, AppOptionsCommand.soaOptionsCMD_Rename And _App.FocusMode = SOPasswordBinApplication.EnumFocusMode.ListFocus
            Case AppOptionsCommand.soaOptionsCMD_Copy

            Case AppOptionsCommand.soaOptionsCMD_Cut And _App.FocusMode = SOPasswordBinApplication.EnumFocusMode.ListFocus

            Case AppOptionsCommand.soaOptionsCMD_Paste
            Case AppOptionsCommand.soaOptionsCMD_Delete And _App.FocusMode = SOPasswordBinApplication.EnumFocusMode.ListFocus
            Case AppOptionsCommand.soaOptionsCMD_Print
            Case AppOptionsCommand.soaOptionsCMD_SelectAll
            Case AppOptionsCommand.soaOptionsCMD_Undo
            Case AppOptionsCommand.soaOptionsCMD_SmartComplete
        End Select

        _App.UpdateTitle()

    End Sub

    Private Sub SOPasswordBin_Addin_SessionStart() Handles MyBase.Addin_SessionStart
        ' Because _App is declared WithEvents, assigning a new instance moves every Handles
        ' binding to it and drops the previous session's state.
        _App = New SOPasswordBinApplication

        btnEditLink.Enabled = False
        btnRemove.Enabled = False
        btnEditLink.Enabled = False

        AddIn.SupportsOptionCommand(AppOptionsCommand.soaOptionsCMD_Find, True)
    End Sub

    Private Sub ToolBar1_ButtonClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles _
    ToolBar1.ItemClicked


        On Error Resume Next
        ' A missing Tag converts through CStr and matches no case.
        Select Case CStr(e.ClickedItem.Tag)

            Case "ClearChecks"

            Case "New"

            Case "Delete"

            Case "Remove"
        End Select
    End Sub

    Private Sub SOPasswordBin_Addin_OnPrintRequest(ByVal eP As QuaneDex.Addin.Arguments.SOPrintArguments) Handles MyBase.Addin_OnPrintRequest

    End Sub

    Private Sub _App_OnFileSaved(ByVal File As String) Handles _App.OnFileSaved
        ' Passes the saved file path on to the host.
        AddIn.SendNewFileSavedNotice(File)
    End Sub

    Private Sub SOPasswordBin_Addin_DataLoadRequest(ByVal e As QuaneDex.Addin.Arguments.SOIOLoadArgument) Handles MyBase.Addin_DataLoadRequest
        ' The wait cursor stays until OnLoadDataComplete resets it, or until the catch below does
        ' on failure.
        Cursor.Current = Cursors.WaitCursor
        AddIn.ReportStatus("Loading...")
        Try
            _App.LoadState(e.AddinData)

        Catch ex As Exception
            ' A failed load resets the cursor and replaces the "Loading..." status with the error.
            Cursor.Current = Cursors.Default
            AddIn.ReportStatus(ex.Message)
        End Try

    End Sub

    Private Sub SOPasswordBin_Addin_DataSaveRequest(ByVal e As QuaneDex.Addin.Arguments.SOIOSaveArgument) Handles MyBase.Addin_DataSaveRequest
        Try
            ' Commits a cell still being edited; otherwise the last typed value would not reach
            ' FromDataGrid.
            DataGridView1.EndEdit()
            _App.Credentials.FromDataGrid(Me.DataGridView1)
            e.AddinData = _App.SaveState
        Catch
            ' Any failure while reading the grid or saving cancels the save, so the host stores
            ' nothing partial.
            e.Cancel = True
        End Try
    End Sub

#Region "Menu"

    Private Sub MenuItemPaste_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemPaste.Click
        SOPasswordBin_Addin_OptionCommandRequest(AppOptionsCommand.soaOptionsCMD_Paste)
    End Sub

    Private Sub MenuItemDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemDelete.Click
        SOPasswordBin_Addin_OptionCommandRequest(AppOptionsCommand.soaOptionsCMD_Delete)
    End Sub

    Private Sub MenuItemCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemCopy.Click
        SOPasswordBin_Addin_OptionCommandRequest(AppOptionsCommand.soaOptionsCMD_Copy)
    End Sub

    Private Sub MenuItemCut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemCut.Click
        SOPasswordBin_Addin_OptionCommandRequest(AppOptionsCommand.soaOptionsCMD_Cut)
    End Sub

    Private Sub MenuItemSelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemSelectAll.Click
        SOPasswordBin_Addin_OptionCommandRequest(AppOptionsCommand.soaOptionsCMD_SelectAll)
    End Sub
#End Region


    Private Sub SOPasswordBin_Addin_AddinStart() Handles MyBase.Addin_AddinStart
        InitializeComponent()
        ' Set after the controls are built, when the addin starts.
        _App.LoadUserPreferences = True
    End Sub

    Private Sub _App_OnNodeTitleRequest(ByRef Nodetitle As String) Handles _App.OnNodeTitleRequest
        ' Fills the ByRef argument so _App receives the host's current title.
        Nodetitle = AddIn.Title
    End Sub


    Private Sub _App_AfterSave() Handles _App.AfterSave
    End Sub


    Private Sub TextBox1_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyUp
        ' Refreshes the title after every key release in the subject box.
        _App.UpdateTitle()
    End Sub

    Private Sub ToolBar1_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolBar1.GotFocus
        SetAddinFocus(SOPasswordBinApplication.EnumFocusMode.ListFocus)
    End Sub

    Private Sub ListView1_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs)
        SetAddinFocus(SOPasswordBinApplication.EnumFocusMode.ListFocus)
    End Sub

    Private Sub TextBox1_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox1.GotFocus
        AddIn.SetFocus()
        ' While the subject is being typed, Find and Paste are offered to the host as unavailable.
        AddIn.SupportsOptionCommand(AppOptionsCommand.soaOptionsCMD_Find, False)
        AddIn.SupportsOptionCommand(AppOptionsCommand.soaOptionsCMD_Paste, False)
    End Sub


    Private Sub TextBox1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged
        If Not _App.IsBusy Then _App.Subject = TextBox1.Text
    End Sub

    Private Sub TextBox1_DragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) _
          Handles TextBox1.DragOver

        If e.Data.GetDataPresent(DataFormats.Text) Then
            e.Effect = DragDropEffects.All
        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub

    Private Sub TextBox1_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) _
           Handles TextBox1.DragDrop

        If e.Data.GetDataPresent(DataFormats.Text) Then
            Try
                ' GetData returns Object; the assignment converts it to String implicitly.
                Dim s As String = e.Data.GetData(DataFormats.Text)
                Try
                    ' Substring throws when the text is shorter than 75 characters, and the empty
                    ' catch keeps it whole. Example: a 30-character drop stays 30 long, while a
                    ' 200-character drop is cut to its first 75.
                    s = s.Substring(0, 75)
                Catch
                End Try
                TextBox1.Text = s
                _App.UpdateTitle()

            Catch
            End Try

        End If

    End Sub

    Private Sub SOPasswordBin_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.GotFocus
        SetAddinFocus(SOPasswordBinApplication.EnumFocusMode.ListFocus)
    End Sub


    Public Overrides ReadOnly Property AddinInformation() As Addin.Core.SOAddinClassInfo
        Get


            ' Builds a fresh info object on each read; the host takes the addin's identity, title
            ' and toolbar grouping from it.
            Dim nfo As New Addin.Core.SOAddinClassInfo

            With nfo
                .Description = "QuaneDex Password Bin, We all need  a secure place to enter passwords."

                .Publisher = "Example Publisher"
                .PublisherContact = "addins@publisher.example"
                .PublisherSite = "http://www.publisher.example"

                .Title = "Password Bin ( Beta )"
                .DownloadURL = "http://www.publisher.example/Download/Addins10/Central/"
                .SupportURL = "http://www.publisher.example"

                .UniqueGUID = "25E0E5F7-2590-4f60-9306-9073EBE45536"


                .DefaultInstallFolderName = "SOAddins"

                .WorksInHigherDotNetVersion = True
                .ToolbarGroupKey = "SOBeta"
                .ToolbarGroupTitle = "Beta"
                .ToolbarKey = "Beta2"
            End With

            Return nfo

        End Get

    End Property

    Private Sub _App_BusyStateChange(ByVal e As Boolean) Handles _App.BusyStateChange
        If e Then
            ' Sets the control's own Cursor property, which persists over the addin, unlike
            ' Cursor.Current used around loading.
            Cursor = Cursors.WaitCursor
        Else
            Cursor = Cursors.Arrow
        End If
    End Sub

    ''' <summary>
    ''' Snapshot of which modifier keys are down; KeyIsSelected is True when at least one of the
    ''' three is held.
    ''' </summary>
    Private Structure KeyStructure
        Public Control As Boolean
        Public Alt As Boolean
        Public Shift As Boolean
        Public Sub Clear()
            Control = False
            Alt = False
            Shift = False
        End Sub
        Public Function KeyIsSelected() As Boolean
            Return Control Or Alt Or Shift
        End Function
    End Structure

    Private Declare Function GetAsyncKeyState Lib "user32.dll" (ByVal key As Keys) As Integer
    Private Function SelectedKeys() As KeyStructure
        ' GetAsyncKeyState sets the high-order bit while a key is down, which makes the Integer
        ' result negative, hence each "< 0" test.
        Return (New KeyStructure With {.Alt = (GetAsyncKeyState(Keys.Alt) < 0), .Control = (GetAsyncKeyState(Keys.Control) < 0), .Shift = GetAsyncKeyState(Keys.Shift) < 0})
    End Function

    Private Sub Title_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs)
        SetAddinFocus(SOPasswordBinApplication.EnumFocusMode.ListFocus)
    End Sub

    Public Overrides Sub Addin_RenderHTML(ByVal e As QuaneDex.Addin.Arguments.SOIOHTMLRender)
        ' Make sure that even your addin doesn't support this, you write something to the HTML file, so Err.Clear()
        Try
            Try
                Dim oPsw As New SOSimpleIO
                ' Writes a fixed placeholder instead of grid contents, so no credential appears in
                ' the rendered HTML page; an error from this write is ignored.
                oPsw.WriteFile(e.HTMLPagePath, "Restricted Data")

            Catch

            End Try
        Catch
            Try
                MyBase.Addin_RenderHTML(e)
            Catch
                ' Ignore default save Html render
            End Try
        End Try
    End Sub

    Private Sub _App_OnUpdateTitle(ByVal T As String, ByVal PercentTitle As String) Handles _App.OnUpdateTitle
        ' The host title is assigned only when it differs, so an unchanged title causes no host
        ' update.
        If AddIn.Title <> T Then AddIn.Title = T

    End Sub

    ''' <summary>
    ''' Every grid change below marks the document changed. That includes column resizing, but not
    ''' moving the current cell without an edit.
    ''' </summary>
    Private Sub DataGridView1_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellValueChanged
        _App.IsDirty = True
    End Sub

    Private Sub DataGridView1_ColumnWidthChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewColumnEventArgs) Handles DataGridView1.ColumnWidthChanged
        _App.IsDirty = True
    End Sub

    Private Sub DataGridView1_CurrentCellChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGridView1.CurrentCellChanged
        ' Moving between cells marks the document dirty only when the cell being left holds an
        ' uncommitted edit.
        If DataGridView1.IsCurrentCellDirty Then _App.IsDirty = True
    End Sub

    Private Sub DataGridView1_CurrentCellDirtyStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGridView1.CurrentCellDirtyStateChanged
        _App.IsDirty = True
    End Sub



    Private Sub DataGridView1_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGridView1.GotFocus
        ' Only tells the host the addin has focus; unlike SetAddinFocus, it leaves _App.FocusMode
        ' as it is.
        AddIn.SetFocus()
    End Sub

    Private Sub DataGridView1_UserAddedRow(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowEventArgs) Handles DataGridView1.UserAddedRow
        _App.IsDirty = True
    End Sub

    Private Sub DataGridView1_UserDeletedRow(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowEventArgs) Handles DataGridView1.UserDeletedRow
        _App.IsDirty = True
    End Sub
End Class
