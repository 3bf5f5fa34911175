' Wraps an embedded browser control as an HTML editor. The browser's document events are re-raised
' as this control's own parameterless events. Once a document finishes loading, it is handed to an
' HTMLEditController, which supplies the formatting, context, spell-check and text members exposed
' here. Key-up, drag-start and several document-change events also raise OnIsDirty, while key-up,
' mouse-up and selection changes raise OnContextChange. Navigation requested by the controller is
' deferred through a timer, and printing edits the current user's browser page-setup header and
' footer in the registry.
Option Strict On
Option Explicit On 

Public Class HTMLEditorControl
    Public Event OnDocumentMousemove()
    Public Event OnDocumentMouseUp()
    Public Event OnDocumentKeyDown()
    Public Event OnContextChange()
    Public Event OnDocumentKeyUp()
    Public Event OnDocumentFocusIn()
    Public Event OnDocumentFocusout()
    Public Event OnDocumentClick()
    Public Event OnDocumentContextMenu()
    Public Event OnIsDirty()
    Public Event OnDocumentMouseDown()
    Public Event OnReady(ByVal State As Boolean)

    Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
        'Add any initialization after the InitializeComponent() call
        ResetPrintSettings()
    End Sub

    ''' <summary>
    ''' Declared WithEvents so its OnUpdateContext, OnNavigateRequest and OnReady events are
    ''' forwarded by the handlers below; it has no Document until the first load completes.
    ''' </summary>
    Private WithEvents _HTMLController As New HTMLEditController

    Public ReadOnly Property SpellCheck() As HTMLSpellCheck
        Get
            Return _HTMLController.SpellCheck
        End Get
    End Property
    Public ReadOnly Property HTMLController() As HTMLEditController
        Get
            Return _HTMLController
        End Get
    End Property
    Public ReadOnly Property Format() As HTMLFormatter
        Get
            Return _HTMLController.Format
        End Get
    End Property
    Public ReadOnly Property Context() As HTMLContext
        Get
            Return _HTMLController.Context
        End Get
    End Property
    ''' <summary>
    ''' Returns the same body outerHTML as HTMLBody, and an empty string while no document is loaded
    ''' or when the document has no body.
    ''' </summary>
    Public ReadOnly Property HTMLEditable() As String
        Get
            Dim _Result As String
            Try
                _Result = _HTMLController.Document.body.outerHTML
            Catch
                _Result = ""
            End Try
            Return _Result
        End Get

    End Property
    Public ReadOnly Property HTMLToText() As String
        Get
            Dim _Result As String
            Try
                _Result = _HTMLController.Document.body.innerText
            Catch
                _Result = ""
            End Try
            Return _Result
        End Get
    End Property
    ''' <summary>
    ''' parentElement of the body is the root html element, so this includes the head as well as the
    ''' body; it is the text written by SaveHTML for both HTML choices.
    ''' </summary>
    Public ReadOnly Property HTMLPage() As String
        Get
            Dim _Result As String
            Try
                _Result = _HTMLController.Document.body.parentElement.outerHTML
            Catch
                _Result = ""
            End Try
            Return _Result
        End Get
    End Property
    Public ReadOnly Property HTMLBody() As String
        Get
            Dim _Result As String
            Try
                _Result = _HTMLController.Document.body.outerHTML
            Catch
                _Result = ""
            End Try
            Return _Result
        End Get
    End Property
    Public Overrides Property Text() As String
        Get
            Text = _HTMLController.Text
        End Get
        Set(ByVal newValue As String)
            _HTMLController.Text = newValue
        End Set
    End Property
    Public Sub SessionStart()
        AxFenneVoControl1.SessionStart()
    End Sub
    ''' <summary>
    ''' Only raises OnIsDirty and keeps no flag, so a subscriber that needs a dirty state must track
    ''' it itself.
    ''' </summary>
    Public Sub IsDirty()
        RaiseEvent OnIsDirty()
    End Sub
    Private Sub AxFenneVoControl1_OnWebBrowserDocumentComplete(ByVal sender As Object, ByVal e As AxObdeRio.__FenneVoControl_OnWebBrowserDocumentCompleteEvent) Handles AxFenneVoControl1.OnWebBrowserDocumentComplete
        ' Each completed load replaces the controller's Document; the CType throws if WebDocument
        ' is not an mshtml.HTMLDocumentClass.
        _HTMLController.Document = CType(AxFenneVoControl1.WebDocument, mshtml.HTMLDocumentClass)
    End Sub
    Private Sub AxFenneVoControl1_OnDocumentMouseDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles AxFenneVoControl1.OnDocumentMouseDown
        RaiseEvent OnDocumentMouseDown()
    End Sub
    Private Sub AxFenneVoControl1_OnDocumentMouseUp(ByVal sender As Object, ByVal e As System.EventArgs) Handles AxFenneVoControl1.OnDocumentMouseUp
        ' Each RaiseEvent has its own Try so an exception in a mouse-up subscriber does not stop
        ' OnContextChange from being raised.
        Try
            RaiseEvent OnDocumentMouseUp()
        Catch
        End Try
        Try
            RaiseEvent OnContextChange()
        Catch
        End Try
    End Sub
    Private Sub AxFenneVoControl1_OnDocumentKeyDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles AxFenneVoControl1.OnDocumentKeyDown
        RaiseEvent OnDocumentKeyDown()
    End Sub
    Private Sub AxFenneVoControl1_OnDocumentKeyUp(ByVal sender As Object, ByVal e As System.EventArgs) Handles AxFenneVoControl1.OnDocumentKeyUp
        Try
            RaiseEvent OnDocumentKeyUp()
        Catch
        End Try
        Try
            RaiseEvent OnContextChange()
        Catch
        End Try
        ' Raised last, after the key-up and context subscribers have run.
        IsDirty()
    End Sub
    Private Sub AxFenneVoControl1_OnDocumentselectionchange(ByVal sender As Object, ByVal e As System.EventArgs) Handles AxFenneVoControl1.OnDocumentselectionchange
        RaiseEvent OnContextChange()
    End Sub
    Private Sub AxFenneVoControl1_OnDocumentDragStart(ByVal sender As Object, ByVal e As AxObdeRio.__FenneVoControl_OnDocumentDragStartEvent) Handles AxFenneVoControl1.OnDocumentDragStart
        IsDirty()
    End Sub
    Private Sub AxFenneVoControl1_OnDocumentMousemove(ByVal sender As Object, ByVal e As System.EventArgs) Handles AxFenneVoControl1.OnDocumentMousemove
        RaiseEvent OnDocumentMousemove()
    End Sub
    Private Sub AxFenneVoControl1_OnDocumentFocusIn(ByVal sender As Object, ByVal e As System.EventArgs) Handles AxFenneVoControl1.OnDocumentFocusIn
        RaiseEvent OnDocumentFocusIn()
    End Sub
    Private Sub AxFenneVoControl1_OnDocumentFocusout(ByVal sender As Object, ByVal e As System.EventArgs) Handles AxFenneVoControl1.OnDocumentFocusout
        RaiseEvent OnDocumentFocusout()
    End Sub
    Private Sub AxFenneVoControl1_OnDocumentContextMenu(ByVal sender As Object, ByVal e As AxObdeRio.__FenneVoControl_OnDocumentContextMenuEvent) Handles AxFenneVoControl1.OnDocumentContextMenu
        RaiseEvent OnDocumentContextMenu()
    End Sub
    Private Sub _HTMLController_OnUpdateContext() Handles _HTMLController.OnUpdateContext
        RaiseEvent OnContextChange()
    End Sub
    Private SelectedURL As String
    Private Sub _HTMLController_OnNavigateRequest(ByVal URL As String) Handles _HTMLController.OnNavigateRequest
        ' Only the latest URL is kept, so several requests before the next tick navigate once, to
        ' the last one.
        SelectedURL = URL
        ' Navigation is deferred to the timer tick, which runs after this controller event handler
        ' has returned.
        Timer_NavigateURl.Start()
    End Sub
    Public Sub Find()
        Try
            AxFenneVoControl1.Focus()
            ' Relies on the browser's own Ctrl+F find dialog; the focus call makes the keystroke
            ' reach the browser rather than another control.
            SendKeys.Send("^f")
        Catch
        End Try
    End Sub
    Public Function SaveHTML() As String
        Dim Filter As String
        ' Filter starts as Nothing, which concatenates as an empty string; after the dialog the
        ' same variable is reused to hold the text to be written.
        Filter = Filter & "HTML (*.HTM)|*.HTM|"
        Filter = Filter & "Editable HTML Page (*.HTM)|*.HTM|"
        Filter = Filter & "Text (*.txt)|*.txt"
        Dim sw As System.IO.StreamWriter
        Dim _Result As String
        Dim fd As New SaveFileDialog
        With fd
            .Filter = Filter
            .Title = "Save As..."
        End With
        If fd.ShowDialog <> Windows.Forms.DialogResult.Cancel Then
            ' FilterIndex is 1-based. For example, choosing "Editable HTML Page" gives 2, so the
            ' page is read with AllowEditing True, while index 1 reads it with AllowEditing False.
            Select Case fd.FilterIndex
                Case 1
                    HTMLController.AllowEditing = False
                    Filter = HTMLPage
                Case 2
                    HTMLController.AllowEditing = True
                    Filter = HTMLPage
                Case 3
                    Filter = Me.HTMLToText
            End Select
            ' Whatever the choice, AllowEditing is left True afterwards.
            HTMLController.AllowEditing = True
            If System.IO.File.Exists(fd.FileName) Then
                Try
                    ' A failed delete is ignored.
                    System.IO.File.Delete(fd.FileName)
                Catch
                End Try
            End If
            Try
                sw = New System.IO.StreamWriter(fd.FileName)
                sw.Write(Filter)
                sw.Flush()
                sw.Close()
                ' The file name is returned only after a successful write; on cancel or any write
                ' error the result is Nothing.
                _Result = fd.FileName
            Catch
                If sw IsNot Nothing Then sw.Dispose()
            End Try
        End If
        Return _Result
    End Function

    ''' <summary>
    ''' Opens the key under HKEY_CURRENT_USER with CreateSubKey, so even a read creates the key if
    ''' it is missing. Any error is swallowed: reads return DefaultValue and writes are lost.
    ''' </summary>
    Private Property Registry(ByVal Key As String, ByVal SubKey As String, Optional ByVal DefaultValue As String = Nothing) As String
        Get
            Try
                Dim RegistryKey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(Key)
                DefaultValue = CType(RegistryKey.GetValue(SubKey, DefaultValue), String)
                RegistryKey.Close()
            Catch

            End Try
            Return DefaultValue
        End Get
        Set(ByVal Value As String)
            Try
                Dim RegistryKey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(Key)
                RegistryKey.SetValue(SubKey, Value)
                RegistryKey.Close()
            Catch

            End Try
        End Set
    End Property


    Private Const PageSetupKey As String = "Software\Microsoft\Internet Explorer\PageSetup"

    ''' <summary>
    ''' Puts the browser's standard page header and footer back.
    ''' </summary>
    Private Sub ResetPrintSettings()
        Registry(PageSetupKey, "header") = "&w&bPage &p of &P"
        Registry(PageSetupKey, "footer") = "&u&b&d"
    End Sub

    ''' <summary>
    ''' Blanks the page header and footer for the next print unless PrintFooterHeader asks for them.
    ''' </summary>
    Private Sub RemovePrintSettings()
        ' When PrintFooterHeader is True, the header and footer from ResetPrintSettings stay in
        ' place.
        If PrintFooterHeader Then Exit Sub
        ' The blank values stay in the registry after the print and also affect other printing
        ' from the browser for this user, until ResetPrintSettings runs again, which the shown
        ' code does only in the constructor.
        Registry(PageSetupKey, "header") = ""
        Registry(PageSetupKey, "footer") = ""
    End Sub

    Public Sub Print()
        RemovePrintSettings()
        Try
            ' PROMPTUSER shows the print dialog rather than printing straight away.
            AxFenneVoControl1.WebBrowser.ExecWB(SHDocVw.OLECMDID.OLECMDID_PRINT, SHDocVw.OLECMDEXECOPT.OLECMDEXECOPT_PROMPTUSER)
        Catch

        End Try
    End Sub
    Public Sub StopBrowser()
        Try
            AxFenneVoControl1.WebBrowser.StopBrowser()
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Read by RemovePrintSettings before each Print or PrintPreview call, so it must be set before
    ''' those calls to take effect.
    ''' </summary>
    Public Property PrintFooterHeader() As Boolean = False
    Public Sub PrintPreview()
        RemovePrintSettings()
        Try
            AxFenneVoControl1.WebBrowser.ExecWB(SHDocVw.OLECMDID.OLECMDID_PRINTPREVIEW, SHDocVw.OLECMDEXECOPT.OLECMDEXECOPT_DODEFAULT)
        Catch
        End Try
    End Sub
    Private Sub _HTMLController_OnReady(ByVal State As Boolean) Handles _HTMLController.OnReady
        RaiseEvent OnReady(State)
    End Sub
    Private Sub AxFenneVoControl1_OnDocumentClick(ByVal sender As Object, ByVal e As AxObdeRio.__FenneVoControl_OnDocumentClickEvent) Handles AxFenneVoControl1.OnDocumentClick
        RaiseEvent OnDocumentClick()
    End Sub
    Private Sub HTMLEditorControl_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Disposed
        Try
            ' Disposes the hosted browser control along with this one; errors during disposal are
            ' ignored.
            AxFenneVoControl1.Dispose()
        Catch

        End Try
    End Sub

    Private Sub AxFenneVoControl1_OnDocumentAfterUpdate(ByVal sender As Object, ByVal e As System.EventArgs) Handles AxFenneVoControl1.OnDocumentAfterUpdate
        IsDirty()
    End Sub

    Private Sub AxFenneVoControl1_OnDocumentDatasetChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles AxFenneVoControl1.OnDocumentDatasetChanged
        IsDirty()
    End Sub

    Private Sub AxFenneVoControl1_OnDocumentPropertyChange(ByVal sender As Object, ByVal e As System.EventArgs) Handles AxFenneVoControl1.OnDocumentPropertyChange
        ' Property changes, cell changes, dataset changes, after-update and drag-start all report
        ' the document as dirty in the same way as key-up.
        IsDirty()
    End Sub

    Private Sub AxFenneVoControl1_OnDocumentCellChange(ByVal sender As Object, ByVal e As System.EventArgs) Handles AxFenneVoControl1.OnDocumentCellChange
        IsDirty()
    End Sub

    Private Sub Timer_NavigateURl_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer_NavigateURl.Tick
        ' Stopped first so the tick fires once per request; a later OnNavigateRequest starts it
        ' again.
        Timer_NavigateURl.Stop()
        ' SelectedURL holds the last URL stored by the controller's navigate request.
        AxFenneVoControl1.WebBrowser.Navigate(SelectedURL)
    End Sub
End Class
