' The host drives SOController, and each base class hands the requests on as Addin_* events.
Public Class RecordingWorkspace
    Inherits SOWorkSpaceAddin
    ''' <summary>
    ''' Each Addin_* handler appends one entry in arrival order, so tests can compare whole
    ''' sequences.
    ''' </summary>
    Public ReadOnly Seen As New List(Of String)
    ''' <summary>
    ''' The controller reports this UniqueGUID as its AddinKey, and the preference calls pass it as
    ''' the owner.
    ''' </summary>
    Public Overrides ReadOnly Property AddinInformation As SOAddinClassInfo
        Get
            Return New SOAddinClassInfo With {.UniqueGUID = "TEST-GUID"}
        End Get
    End Property
    Private Sub Started() Handles Me.Addin_AddinStart
        Seen.Add("AddinStart")
    End Sub
    Private Sub SessionStarted() Handles Me.Addin_SessionStart
        Seen.Add("SessionStart")
    End Sub
    Private Sub Loaded() Handles Me.Addin_AfterAllLoadEventsComplete
        Seen.Add("LoadComplete")
    End Sub
    Private Sub AddinFocus() Handles Me.Addin_AfterAddinGotFocus
        Seen.Add("AddinFocus")
    End Sub
    Private Sub HostFocus() Handles Me.Addin_BeforeHostGotFocus
        Seen.Add("HostFocus")
    End Sub
    Private Sub SessionEnded() Handles Me.Addin_SessionEnd
        Seen.Add("SessionEnd")
    End Sub
    Private Sub Ended() Handles Me.Addin_AddinEnd
        Seen.Add("AddinEnd")
    End Sub
    Private Sub DataLoad(e As SOIOLoadArgument) Handles Me.Addin_DataLoadRequest
        Seen.Add("Load " & e.AddinData.DataSetName)
    End Sub
    Private Sub DataSave(e As SOIOSaveArgument) Handles Me.Addin_DataSaveRequest
        ' The handler fills in the argument in place, and the caller reads the name back from that
        ' same object. The test never assigns AddinData, so a new SOIOSaveArgument must already
        ' carry a DataSet.
        e.AddinData.DataSetName = "Saved"
    End Sub
    Private Sub FindReplace(e As SOSearchCriteria) Handles Me.Addin_FindReplaceRequest
        Seen.Add("Find " & e.FindExpression)
    End Sub
    ''' <summary>
    ''' The ByRef flag is how the add-in answers, and the controller's UseCustomFindReplace returns
    ''' whatever the handler left in it.
    ''' </summary>
    Private Sub CustomFind(ByRef e As Boolean) Handles Me.Addin_UseCustomFindReplace
        e = True
    End Sub
    Private Sub OptionCommand(e As SOAddInExtensionBase.SOAppOptionsCommandEnum) Handles Me.Addin_OptionCommandRequest
        Seen.Add("Option " & e.ToString)
    End Sub
    Private Sub Configure(ByRef e As SOAddinConfigurationArgument) Handles Me.Addin_Configure
        ' The argument is replaced, not edited, and Configure returns the new object. Callers must
        ' use the return value, not the instance they passed in.
        e = New SOAddinConfigurationArgument With {.ApplyToNode = True}
    End Sub
End Class

Public Class RecordingExport
    Inherits SOExportAddin
    Public ReadOnly Seen As New List(Of String)
    Private Sub Started() Handles Me.Addin_AddinStart
        Seen.Add("AddinStart")
    End Sub
    Private Sub SessionStarted() Handles Me.Addin_SessionStart
        Seen.Add("SessionStart")
    End Sub
    Private Sub SessionEnded() Handles Me.Addin_SessionEnd
        Seen.Add("SessionEnd")
    End Sub
    Private Sub Ended() Handles Me.Addin_AddinEnd
        Seen.Add("AddinEnd")
    End Sub
    Private Sub BuildList(e As SOFileIOInfoCollection) Handles Me.Addin_ExportBuildListRequest
        ' The test expects only two of these four entries to survive, keyed by command. The second
        ' "TXT" entry does not displace "Text", and the entry with no extension is not kept. An
        ' extension given without a dot is stored as ".txt", and "HTM" keeps its extension so
        ' GetExtensionNoDot can strip the dot.
        e.Add("Text", "TXT", "txt")
        e.Add("Again", "TXT", "text")
        e.Add(New SOFileIOInfo("No extension", "NONE", Nothing))
        e.Add("Web page", "HTM", ".htm", "HTML")
    End Sub
    ' Walks the host's items as an export would, asking the host for each item's HTML.
    Private Sub Export(e As SOExportArgument) Handles Me.Addin_ExportRequest
        ' Count comes from the host's OnCountRequest handler.
        Seen.Add("Count " & e.ExportProcessor.Count)
        ' Each pass asks the host's OnMoveNext for the key after the previous one, starting from
        ' Nothing and stopping when it answers Nothing. OnCurrent then fills the item for that
        ' key.
        For Each item As SOExportItem In e.ExportProcessor
            ' The host's OnRenderHTMLRequest handler gets a chance at the page. The returned
            ' object keeps the path set here and carries the host's AcceptsJavaScript.
            Dim page = e.ExportProcessor.RenderHtmlFromAddin(New SOIOHTMLRenderBase With {.HTMLPagePath = item.NodeKey & ".htm"})
            Seen.Add(item.NodeTitle & " " & page.HTMLPagePath & " " & page.AcceptsJavaScript & " " & e.ExportProcessor.PercentageComplete)
        Next
        ' A missing target path marks the export as cancelled or failed.
        e.CancelOrFailed = e.TargetFilePath Is Nothing
    End Sub
End Class

Public Class RecordingOutput
    Inherits SONodeOutputAddin
    Public Seen As SOOutputArgument
    ''' <summary>
    ''' Keeping the argument itself lets the test check that it arrives as the same object, not a
    ''' copy.
    ''' </summary>
    Private Sub Output(ByRef e As SOOutputArgument) Handles Me.Addin_OutputRequest
        Seen = e
    End Sub
End Class

Public Class HostTests

    ''' <summary>
    ''' AddIn.Controller must be cast to SOController to reach the host-side methods used here.
    ''' </summary>
    Private Shared Function ControllerOf(addin As SOWorkSpaceAddin) As SOController
        Return CType(addin.AddIn.Controller, SOController)
    End Function

    <Fact>
    Public Sub LifecycleAndFocusReachEachBaseClass()
        Dim addin As New RecordingWorkspace
        Dim c = ControllerOf(addin)
        ' The host sends the notices in this order, and each one raises exactly one matching
        ' Addin_* event, so Seen mirrors the order of the calls.
        c.AddinStartNotify() : c.SessionStartNotify() : c.SessionLoadCompleteNotify()
        c.SendOnAddinFocusRequestfromHost() : c.SendHostFocusRequestFromHost()
        c.SessionEndNotify() : c.AddinEndNotify()
        Assert.Equal({"AddinStart", "SessionStart", "LoadComplete", "AddinFocus", "HostFocus", "SessionEnd", "AddinEnd"}, addin.Seen)
        Assert.Equal("TEST-GUID", c.AddinKey)

        Dim export As New RecordingExport
        Dim ec = CType(export.AddIn.Controller, SOController)
        ' An export add-in gets the same four lifecycle notices, without load or focus.
        ec.AddinStartNotify() : ec.SessionStartNotify() : ec.SessionEndNotify() : ec.AddinEndNotify()
        Assert.Equal({"AddinStart", "SessionStart", "SessionEnd", "AddinEnd"}, export.Seen)
    End Sub

    <Fact>
    Public Sub LifecycleNoticesSwallowAThrowingHandler()
        Dim addin As New RecordingWorkspace
        ' The Handles-clause handler is wired when the object is built, so it runs before this
        ' throwing lambda. The notice must not let the exception escape, and the entry recorded
        ' first stays.
        AddHandler addin.Addin_SessionStart, Sub() Throw New InvalidOperationException()
        ControllerOf(addin).SessionStartNotify()
        Assert.Equal({"SessionStart"}, addin.Seen)
    End Sub

    <Fact>
    Public Sub SendToAddinLoadsThenSearchesAndSaveAndDirtyReachTheHost()
        Dim addin As New RecordingWorkspace
        Dim c = ControllerOf(addin)
        Dim dirtyNotices As Integer, savedPath As String = Nothing
        AddHandler c.OnAddinIsDirty, Sub() dirtyNotices += 1
        AddHandler c.OnAddinSavedNewFile, Sub(p) savedPath = p

        ' The add-in's IsDirty call sets the controller's flag and raises OnAddinIsDirty.
        addin.AddIn.IsDirty()
        Assert.True(c.IsDirty)
        ' With True the search criteria are sent after the load, and with False they are dropped.
        ' A load also clears the dirty flag.
        c.SendToAddin(New SOIOLoadArgument With {.AddinData = New DataSet("Doc")}, New SOSearchCriteria("word"), True)
        c.SendToAddin(New SOIOLoadArgument With {.AddinData = New DataSet("Other")}, New SOSearchCriteria("skipped"), False)
        Assert.Equal({"Load Doc", "Find word", "Load Other"}, addin.Seen)
        Assert.False(c.IsDirty)
        ' Only the explicit IsDirty call raised a dirty notice; neither load did.
        Assert.Equal(1, dirtyNotices)

        Dim save As New SOIOSaveArgument
        c.RequestDataSaveInAddin(save)
        Assert.Equal("Saved", save.AddinData.DataSetName)
        ' The path given here is handed to the host unchanged through OnAddinSavedNewFile.
        addin.AddIn.SendNewFileSavedNotice("/tmp/new.qdx")
        Assert.Equal("/tmp/new.qdx", savedPath)
    End Sub

    <Fact>
    Public Sub ExportListIsKeyedByCommandAndExportWalksTheHostItems()
        Dim export As New RecordingExport
        Dim c = CType(export.AddIn.Controller, SOController)
        Dim list As New SOFileIOInfoCollection
        c.GetExportList(list)
        Assert.Equal(2, list.Count)
        ' A separate check that BaseCollection counts plain values added to it.
        Dim bag As New QuaneDex.Addin.Collections.BaseCollection
        bag.Add("first")
        bag.Add("second")
        Assert.Equal(2, bag.Count)
        Assert.Equal(".txt", list("TXT").Extension)
        Assert.Equal("Text", list("TXT").Title)
        Assert.Equal("htm", list("HTM").GetExtensionNoDot())

        ' A non-null TargetFilePath keeps CancelOrFailed False at the end of the export.
        Dim arg As New SOExportArgument With {.CommandKey = "HTM", .TargetFilePath = "/tmp/out"}
        Dim keys() As String = {"a", "b"}
        With arg.ExportProcessor
            AddHandler .OnCountRequest, Sub(ByRef n As Integer) n = keys.Length
            ' The keys come in the order a, then b. The next key after "b" is Nothing, which ends
            ' the walk.
            AddHandler .OnMoveNext, Sub(previous As String, ByRef [next] As String) [next] = If(previous Is Nothing, "a", If(previous = "a", "b", Nothing))
            AddHandler .OnCurrent, Sub(key As String, item As SOExportItem)
                                       item.NodeKey = key
                                       item.NodeTitle = "Node " & key
                                   End Sub
            AddHandler .OnPercentComplete, Sub(ByRef p As Integer) p = 50
            AddHandler .OnRenderHTMLRequest, Sub(r As SOIOHTMLRender) r.AcceptsJavaScript = True
        End With
        c.ExportData(arg)
        ' Trace for key a: OnCurrent sets NodeKey "a" and title "Node a". The page path is
        ' "a.htm", the host sets JavaScript True, and the percent handler answers 50.
        Assert.Equal({"Count 2", "Node a a.htm True 50", "Node b b.htm True 50"}, export.Seen)
        Assert.False(arg.CancelOrFailed)
    End Sub

    <Fact>
    Public Sub NodeOutputRequestCarriesTheArgument()
        Dim output As New RecordingOutput
        Dim arg As New SOOutputArgument With {.HTMLPath = "/tmp/index.html"}
        CType(output.AddIn.Controller, SOController).RequestNodeOutput(arg)
        ' Same, not equal: the ByRef argument reaches the handler without being copied.
        Assert.Same(arg, output.Seen)
    End Sub

    <Fact>
    Public Sub ConfigureFindAndOptionCommandsGoToTheAddin()
        Dim addin As New RecordingWorkspace
        Dim c = ControllerOf(addin)
        Dim given As New SOAddinConfigurationArgument
        ' The handler swaps in a new argument, so the returned object differs from the one given.
        Dim returned = c.Configure(given)
        Assert.NotSame(given, returned)
        Assert.True(returned.ApplyToNode)

        ' The second constructor argument is not recorded; only FindExpression is.
        c.SendFindReplaceRequestToAddin(New SOSearchCriteria("needle", "thread"))
        Assert.True(c.UseCustomFindReplace())
        c.SendOptionsCommandtoAddin(SOAddInExtensionBase.SOAppOptionsCommandEnum.soaOptionsCMD_Copy)
        Assert.Equal({"Find needle", "Option soaOptionsCMD_Copy"}, addin.Seen)
    End Sub

    <Fact>
    Public Sub SupportedCommandsReachTheHostButNoneNever()
        Dim addin As New RecordingWorkspace
        Dim reported As New List(Of String)
        AddHandler ControllerOf(addin).OnOptionCommandSupportedForHost, Sub(cmd, ok) reported.Add(cmd.ToString & " " & ok)
        addin.AddIn.SupportsOptionCommand(SOAddInExtensionBase.SOAppOptionsCommandEnum.soaOptionsCMD_Print, True)
        addin.AddIn.SupportsOptionCommand(SOAddInExtensionBase.SOAppOptionsCommandEnum.soaOptionsCMD_NONE, True)
        ' NONE is reported as False even though True was passed for it.
        Assert.Equal({"soaOptionsCMD_Print True", "soaOptionsCMD_NONE False"}, reported)
    End Sub

    <Fact>
    Public Sub PreferencesGoThroughStateWithTheAddinKey()
        Dim addin As New RecordingWorkspace
        Dim c = ControllerOf(addin)
        Dim store As New Dictionary(Of String, String)
        ' Both stores get key, value and owner, and the owner is the add-in key. The "user:" and
        ' "doc:" prefixes keep the two stores apart in one dictionary.
        AddHandler c.UserState.OnValueSet, Sub(k, v, owner) store("user:" & owner & ":" & k) = v
        ' The default is supplied to the get handler, which returns it when the key is missing.
        AddHandler c.UserState.OnValueGet, Sub(k As String, ByRef v As String, d As String, owner As String)
                                               If Not store.TryGetValue("user:" & owner & ":" & k, v) Then v = d
                                           End Sub
        AddHandler c.DocumentState.OnValueSet, Sub(k, v, owner) store("doc:" & owner & ":" & k) = v
        AddHandler c.DocumentState.OnValueGet, Sub(k As String, ByRef v As String, d As String, owner As String) store.TryGetValue("doc:" & owner & ":" & k, v)

        addin.AddIn.UserPreference("Font") = "Arial"
        addin.AddIn.DocumentPreference("Zoom") = "2"
        Assert.Equal("Arial", addin.AddIn.UserPreference("Font"))
        ' The two-argument overload passes "def" as the default for a missing key.
        Assert.Equal("def", addin.AddIn.UserPreference("Missing", "def"))
        Assert.Equal("2", addin.AddIn.DocumentPreference("Zoom"))
        Assert.Equal("Arial", store("user:TEST-GUID:Font"))
        Assert.Equal("2", store("doc:TEST-GUID:Zoom"))
    End Sub

    <Fact>
    Public Sub HostServicesAnswerTheAddin()
        Dim addin As New RecordingWorkspace
        Dim c = ControllerOf(addin)
        Dim title As String = "Node", events As New List(Of String)
        Dim proxy As New System.Net.WebProxy("http://127.0.0.1:3128")
        AddHandler c.OnActiveNodeTitleRequest, Sub(ByRef t As String) t = title
        AddHandler c.OnSetActiveNodeTitleRequest, Sub(t, forAddin) events.Add("Title " & t & " " & forAddin)
        AddHandler c.OnApplicationVariable, Sub(v As SOAddInExtensionBase.SOApplicationVariable, ByRef s As String) s = v.ToString
        AddHandler c.OnWebProxyRequest, Sub(ByRef p As System.Net.WebProxy) p = proxy
        AddHandler c.OnAddinStatusChange, Sub(t) events.Add("Status " & t)
        AddHandler c.OnProgressChange, Sub(p) events.Add("Progress " & p)
        AddHandler c.OnProgressPercentageComplete, Sub() events.Add("Complete")
        AddHandler c.OnAddinFocus, Sub() events.Add("Focus")
        AddHandler c.OnHostOpenNodeLinkRequest, Sub(e As SONodeLinkArgument, ByRef ok As Boolean) ok = (e.NodeKey = "K1")

        ' Reading Title asks the host through OnActiveNodeTitleRequest.
        Assert.Equal("Node", addin.AddIn.Title)
        ' A title set from the add-in reaches the host with forAddin False, as the expected "Title
        ' Renamed False" entry shows.
        addin.AddIn.Title = "Renamed"
        Assert.Equal("SOAV_TempPath", addin.AddIn.GetApplicationVariable(SOAddInExtensionBase.SOApplicationVariable.SOAV_TempPath))
        Assert.Same(proxy, addin.AddIn.WebProxy)
        ' Before any SetLicenseType call, the license type reads as Enterprise.
        Assert.Equal(SOAddInExtensionBase.SOApplicationLicenseType.soasLicenseType_Enterprise, addin.AddIn.LicenseType)
        c.SetLicenseType(SOAddInExtensionBase.SOApplicationLicenseType.soasLicenseType_Viewer)
        c.SetLicenseMode(SOAddInExtensionBase.SOApplicationLicenseMode.soasLicenseMode_Demo)
        Assert.Equal(SOAddInExtensionBase.SOApplicationLicenseType.soasLicenseType_Viewer, addin.AddIn.LicenseType)
        Assert.Equal(SOAddInExtensionBase.SOApplicationLicenseMode.soasLicenseMode_Demo, addin.AddIn.LicenseMode)
        addin.AddIn.ReportStatus("Busy")
        ' 0 and 99 are reported as progress. 100 and -1 each raise OnProgressPercentageComplete
        ' instead, which gives the two "Complete" entries.
        addin.AddIn.ReportProgress(0) : addin.AddIn.ReportProgress(99) : addin.AddIn.ReportProgress(100) : addin.AddIn.ReportProgress(-1)
        addin.AddIn.SetFocus()
        ' OpenNodeLink returns the flag the host's handler sets, which is True only for key K1.
        Assert.True(addin.AddIn.OpenNodeLink(New SONodeLinkArgument("Linked", "K1")))
        Assert.False(addin.AddIn.OpenNodeLink(New SONodeLinkArgument("Other", "K2")))
        Assert.Equal({"Title Renamed False", "Status Busy", "Progress 0", "Progress 99", "Complete", "Complete", "Focus"}, events)
    End Sub

    <Fact>
    Public Sub TitleChangeReachesTheAddinOnlyWhenMeantForIt()
        Dim addin As New RecordingWorkspace
        Dim titles As New List(Of String)
        AddHandler addin.Addin_TitleChange, Sub(t) titles.Add(t)
        ' With False the title change stays with the host and raises no Addin_TitleChange.
        ControllerOf(addin).SetActiveNodeTitle("Host only", False)
        ControllerOf(addin).SetActiveNodeTitle("For add-in", True)
        Assert.Equal({"For add-in"}, titles)
    End Sub
End Class
