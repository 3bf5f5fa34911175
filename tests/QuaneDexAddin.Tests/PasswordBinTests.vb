Imports QuaneDex.Addins

' The Password Bin driven through SOController as its host drives it.
Public Class PasswordBinTests

    ''' <summary>The host's side: its node title, dirty mark, status and command support.</summary>
    Private Class Host
        ''' <summary>
        ''' Plays the host around one SOPasswordBin: its handlers keep the node title, count dirty
        ''' notices, collect status text and record command support.
        ''' </summary>
        Public ReadOnly Bin As New SOPasswordBin
        Public ReadOnly Controller As SOController
        Public Title As String = "New node"
        Public Dirty As Integer
        Public ReadOnly Status As New List(Of String)
        Public ReadOnly Supported As New Dictionary(Of SOAddInExtensionBase.SOAppOptionsCommandEnum, Boolean)

        ''' <summary>
        ''' Passing start False skips AddinStartNotify. The cancelled-save test relies on this
        ''' leaving the panel unbuilt.
        ''' </summary>
        Public Sub New(Optional start As Boolean = True)
            Controller = CType(Bin.AddIn.Controller, SOController)
            ' Both title handlers use Title, so when the add-in retitles the node the test can
            ' read the result here.
            AddHandler Controller.OnActiveNodeTitleRequest, Sub(ByRef t As String) t = Title
            AddHandler Controller.OnSetActiveNodeTitleRequest, Sub(t, forAddin) Title = t
            AddHandler Controller.OnAddinIsDirty, Sub() Dirty += 1
            AddHandler Controller.OnAddinStatusChange, Sub(t) Status.Add(t)
            ' Each command keeps only the last flag reported for it.
            AddHandler Controller.OnOptionCommandSupportedForHost, Sub(cmd, ok) Supported(cmd) = ok
            If start Then Controller.AddinStartNotify()
            Controller.SessionStartNotify()
        End Sub

        ''' <summary>
        ''' Sends the data with no search criteria, then the load-complete notice, in the order the
        ''' host uses.
        ''' </summary>
        Public Sub Load(data As DataSet)
            Controller.SendToAddin(New SOIOLoadArgument With {.AddinData = data}, Nothing, False)
            Controller.SessionLoadCompleteNotify()
        End Sub

        Public Function Save() As SOIOSaveArgument
            ' The function name serves as the result variable, and the controller fills that
            ' object in place.
            Save = New SOIOSaveArgument
            Controller.RequestDataSaveInAddin(Save)
        End Function

        Public ReadOnly Property Grid As DataGridView
            Get
                ' Searches child controls too. Indexing (0) throws if no control has that name.
                Return CType(Bin.Controls.Find("DataGridView1", True)(0), DataGridView)
            End Get
        End Property

        Public ReadOnly Property SubjectBox As TextBox
            Get
                Return CType(Bin.Controls.Find("TextBox1", True)(0), TextBox)
            End Get
        End Property

        Public Function Credentials() As String()
            ' Skips the grid's new-row placeholder. CStr of an empty cell gives "", so an empty
            ' password shows as "Password=".
            Return Grid.Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow).Select(Function(r) CStr(r.Cells(0).Value) & "=" & CStr(r.Cells(1).Value)).ToArray()
        End Function
    End Class

    <Fact>
    Public Sub StartBuildsThePanelAndIdentifiesTheAddin()
        Dim host As New Host
        Assert.True(host.Bin.Controls.Count > 0)
        Assert.Equal(16, host.Bin.Controls.Find("ToolBar1", True).Cast(Of ToolStrip).Single().Items.Cast(Of ToolStripItem).First(Function(i) i.Name = "btnEditLink").Image.Width)
        Assert.Equal("25E0E5F7-2590-4f60-9306-9073EBE45536", host.Controller.AddinKey)
        Assert.Equal(QuaneDex.Addin.Interfaces.SOAddinType.SOAddin_Workspace, host.Bin.AddinType)
        Assert.Equal("Password Bin ( Beta )", host.Bin.AddinInformation.Title)
    End Sub

    <Fact>
    Public Sub ANewDocumentGetsUsernameAndPasswordRows()
        Dim host As New Host
        ' An empty DataSet is treated as a new document: the test expects default rows, the
        ' subject "Passwords", a retitled node and a "Loading..." status.
        host.Load(New DataSet)
        Assert.Equal({"Username=", "Password="}, host.Credentials())
        Assert.Equal("Passwords", host.SubjectBox.Text)
        Assert.Equal("Passwords", host.Title)
        Assert.Contains("Loading...", host.Status)
    End Sub

    <Fact>
    Public Sub SaveEncryptsTheGridAndLoadingItShowsItAgain()
        Dim host As New Host
        host.Load(New DataSet)
        ' Row 1 is the Password row created for a new document.
        host.Grid.Rows(1).Cells(1).Value = "s3cret!"
        host.Grid.Rows.Add("PIN", "1234")
        host.SubjectBox.Text = "Bank"
        Dim saved = host.Save()
        Assert.False(saved.Cancel)
        Assert.Equal({"PasswordBinCredentials", "Subject", "Secret"}, saved.AddinData.Tables.Cast(Of DataTable).Select(Function(t) t.TableName).ToArray())
        Dim cipher = CStr(saved.AddinData.Tables("PasswordBinCredentials").Rows(0)(0))
        ' The cipher must be uppercase hex and must not contain the plain secret. FromString reads
        ' back three rows: Username, Password and PIN.
        Assert.Matches("^[0-9A-F]+$", cipher)
        Assert.DoesNotContain("s3cret", cipher)
        Dim read As New SOPasswordBinCredentials
        read.FromString(cipher)
        Assert.Equal(3, read.Data.Tables(0).Rows.Count)
        Assert.Equal("Bank", saved.AddinData.Tables("Subject").Rows(0)("Subject"))
        Assert.Equal(3, saved.AddinData.Tables("Subject").Rows(0)("SortBy"))
        Assert.Equal("Secret", saved.AddinData.ExtendedProperties("SelectedExportTable"))

        Dim file = System.IO.Path.GetTempFileName()
        ' Writing and rereading the XML with its schema checks that a saved document reopens
        ' through a file.
        saved.AddinData.WriteXml(file, XmlWriteMode.WriteSchema)
        Dim reopened As New DataSet
        reopened.ReadXml(file)
        System.IO.File.Delete(file)
        Dim other As New Host
        other.Load(reopened)
        Assert.Equal({"Username=", "Password=s3cret!", "PIN=1234"}, other.Credentials())
        Assert.Equal("Bank", other.SubjectBox.Text)
        Assert.Equal("Bank", other.Title)
    End Sub

    <Fact>
    Public Sub EditsMarkTheDocumentDirtyAndRetitleIt()
        Dim host As New Host
        host.Load(New DataSet)
        Dim before = host.Dirty
        ' A single cell edit must raise a dirty notice and set the controller's flag.
        host.Grid.Rows(0).Cells(1).Value = "ann"
        Assert.True(host.Dirty > before)
        Assert.True(host.Controller.IsDirty)
        host.SubjectBox.Text = "Email accounts"
        Assert.Equal("Email accounts", host.Title)

        Dim drop As New DataObject(DataFormats.Text, New String("x"c, 100))
        ' OnDragDrop is protected, so reflection calls it to act out a drop of text.
        Dim raise = GetType(Control).GetMethod("OnDragDrop", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        raise.Invoke(host.SubjectBox, {New DragEventArgs(drop, 0, 0, 0, DragDropEffects.All, DragDropEffects.All)})
        ' The 100 dropped characters are cut to 75, and the node title follows the box.
        Assert.Equal(75, host.SubjectBox.Text.Length)
        Assert.Equal(75, host.Title.Length)
        ' A shorter drop replaces the whole subject.
        raise.Invoke(host.SubjectBox, {New DragEventArgs(New DataObject(DataFormats.Text, "short"), 0, 0, 0, DragDropEffects.All, DragDropEffects.All)})
        Assert.Equal("short", host.Title)
    End Sub

    <Fact>
    Public Sub ASaveWithoutThePanelIsCancelled()
        Dim host As New Host(start:=False)
        host.Load(New DataSet)
        ' Last() throws on an empty list, so some status must still be reported even though the
        ' last one is not "Loading...".
        Assert.NotEqual("Loading...", host.Status.Last())
        Assert.True(host.Save().Cancel)
    End Sub

    <Fact>
    Public Sub FocusReportsCommandAvailabilityToTheHost()
        Dim host As New Host
        host.Load(New DataSet)
        ' Clearing first means only the focus notice's reports count. Indexing a command that was
        ' never reported throws, so all four commands must be reported.
        host.Supported.Clear()
        host.Controller.SendOnAddinFocusRequestfromHost()
        Assert.True(host.Supported(SOAddInExtensionBase.SOAppOptionsCommandEnum.soaOptionsCMD_Print))
        Assert.False(host.Supported(SOAddInExtensionBase.SOAppOptionsCommandEnum.soaOptionsCMD_Copy))
        Assert.False(host.Supported(SOAddInExtensionBase.SOAppOptionsCommandEnum.soaOptionsCMD_SaveChanges))
        Assert.False(host.Supported(SOAddInExtensionBase.SOAppOptionsCommandEnum.soaOptionsCMD_Find))
    End Sub

    <Fact>
    Public Sub HtmlRenderWritesOnlyRestrictedData()
        Dim host As New Host
        Dim page = System.IO.Path.GetTempFileName()
        ' Called directly rather than through the controller. The file must then hold only the
        ' text "Restricted Data".
        host.Bin.Addin_RenderHTML(New SOIOHTMLRender With {.HTMLPagePath = page})
        Assert.Equal("Restricted Data", New SOSimpleIO().ReadFile(page))
        System.IO.File.Delete(page)
    End Sub
End Class
