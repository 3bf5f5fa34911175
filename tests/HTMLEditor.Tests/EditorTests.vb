' The HTML editor in a form under Xvfb, over the browser-control and mshtml stand-ins.
Public Class EditorTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit builds a new instance for each test and calls Dispose afterwards, so each test gets
    ''' its own form and editor.
    ''' </summary>
    Private ReadOnly Host As New Form With {.Size = New Drawing.Size(600, 400)}
    Private ReadOnly Editor As New HTMLEditorControl With {.Dock = DockStyle.Fill}
    ''' <summary>
    ''' Records the editor's events in order as short strings such as "Ready True", "Dirty" and
    ''' "Context"; tests compare it with expected sequences.
    ''' </summary>
    Private ReadOnly Seen As New List(Of String)

    Public Sub New()
        Host.Controls.Add(Editor)
        ' The handlers are attached before Show, so events raised while the form comes up are
        ' recorded too.
        AddHandler Editor.OnReady, Sub(s) Seen.Add("Ready " & s)
        AddHandler Editor.OnIsDirty, Sub() Seen.Add("Dirty")
        AddHandler Editor.OnContextChange, Sub() Seen.Add("Context")
        Host.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Host.Dispose()
    End Sub

    ''' <summary>
    ''' The document keeps ExecutedCommands, a list of the command names and values the editor sent,
    ''' which several tests compare with expected sequences.
    ''' </summary>
    Private ReadOnly Property Document As mshtml.HTMLDocumentClass
        Get
            Return Editor.HTMLController.Document
        End Get
    End Property

    Private Function Browser() As Control
        ' The browser is found by name anywhere in the form; Single fails the test if it is
        ' missing or appears twice.
        Return Host.Controls.Find("AxFenneVoControl1", True).Single()
    End Function

    ''' <summary>Raises one of the browser control's own Windows Forms events.</summary>
    Private Sub Raise(ByVal name As String, ByVal e As EventArgs)
        ' The protected On... methods of Control are invoked through reflection, so the browser
        ' reacts as if a real key, mouse or focus change had occurred.
        GetType(Control).GetMethod(name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Browser(), {e})
    End Sub

    ''' <summary>
    ''' Seen is cleared last, so a test sees only the events of its own steps and not those of
    ''' loading the text.
    ''' </summary>
    Private Sub Start(ByVal html As String)
        Editor.SessionStart()
        Editor.Text = html
        Seen.Clear()
    End Sub

    <Fact>
    Public Sub TextSetBeforeTheDocumentArrivesWithIt()
        Editor.Text = "<p>Hello <b>bold</b> world &amp; more</p>"
        ' Text set before SessionStart is held as pending and the body stays empty; SessionStart
        ' delivers it and raises Ready with True.
        Assert.True(Editor.HTMLController.HasPendingText)
        Assert.Equal("", Editor.HTMLBody)
        Editor.SessionStart()
        Assert.Contains("Ready True", Seen)
        Assert.False(Editor.HTMLController.HasPendingText)
        Assert.Equal("<p>Hello <b>bold</b> world &amp; more</p>", Editor.Text)
        ' HTMLBody wraps the text in an editable body; HTMLEditable equals it while editing is
        ' allowed.
        Assert.Equal("<body contenteditable=""true""><p>Hello <b>bold</b> world &amp; more</p></body>", Editor.HTMLBody)
        Assert.Equal(Editor.HTMLBody, Editor.HTMLEditable)
        Editor.HTMLController.DocumentTitle = "Notes"
        Assert.Equal("<html><head><title>Notes</title></head>" & Editor.HTMLBody & "</html>", Editor.HTMLPage)
        ' HTMLToText drops the tags and decodes entities, so "&amp;" becomes "&".
        Assert.Equal("Hello bold world & more", Editor.HTMLToText)
        Assert.True(Editor.HTMLController.AllowEditing)
        Editor.HTMLController.AllowEditing = False
        Assert.False(Editor.HTMLController.AllowEditing)
        Editor.Text = ""
        ' Empty text is stored as a single space, and setting text turns editing back on after it
        ' was switched off.
        Assert.Equal(" ", Editor.Text)
        Assert.True(Editor.HTMLController.AllowEditing)
    End Sub

    <Fact>
    Public Sub FormattingGoesToTheDocument()
        Start("one two three")
        ' SelectAll comes first so each format command applies to the whole text; Bold reports
        ' success as True.
        Editor.Context.SelectAll()
        Assert.True(Editor.Format.Bold())
        Assert.Equal("<B>one two three</B>", Editor.Text)
        Editor.Format.Italic()
        Editor.Format.Underline()
        Assert.Equal("<B><I><U>one two three</U></I></B>", Editor.Text)
        Editor.Format.FontSize(12)
        Editor.Format.FontSize(0)
        Editor.Format.ForeColor(Drawing.Color.Orange)
        Editor.Format.Backcolor(Drawing.Color.Black)
        Dim font As New Drawing.Font(Drawing.FontFamily.GenericSansSerif, 12, Drawing.FontStyle.Bold)
        Editor.Format.SetFont(font)
        Editor.Format.Bulletted()
        Editor.Format.Numbered()
        Editor.Format.JustifyCenter()
        Editor.Format.Indent()
        Editor.Format.Outdent()
        Editor.Format.Allow2DPositiong(True)
        Editor.Format.AllowMultipleSelection(True)
        ' Skip(4) drops selectall, bold, italic and underline; FontSize(12) is sent as 7 and
        ' FontSize(0) as 1, colours go out as RGB triples, and SetFont with a Font sends name,
        ' size and bold.
        Dim commands = Document.ExecutedCommands.Skip(4).Select(Function(c) c.Key & "=" & Convert.ToString(c.Value)).ToArray()
        Assert.Equal({"fontsize=7", "fontsize=1", "forecolor=RGB(255,165,0)", "backcolor=RGB(0,0,0)", "fontname=" & font.Name, "fontsize=3", "bold=",
                      "insertunorderedlist=", "insertorderedlist=", "justifycenter=", "indent=", "outdent=", "2d-position=True", "multipleselection=True"}, commands)
        ' Line breaks become <BR>, a tab becomes a run of non-breaking-space entities, and "<" and
        ' "&" are escaped.
        Assert.Equal("a<BR>b&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;c", Editor.Format.FormatTextasHTML("a" & vbCrLf & "b" & vbTab & "c"))
        Assert.Equal("a &lt; b &amp; c", Editor.Format.FormatTextasHTML("a < b & c"))
        Assert.Null(Editor.Format.GetFont())
        Editor.Format.ExcuteCommand(HTMLBaseOperator.EnumAdvancedMenuCommands.Horizonatal_Rule)
        ' The rule is inserted at the selection, inside the formatting tags already around the
        ' text.
        Assert.Equal("<B><I><U><B><HR></B></U></I></B>", Editor.Text)
        Assert.True(Editor.Format.InsertHTML("<i>end</i>"))
        Assert.EndsWith("</B><i>end</i>", Editor.Text)
    End Sub

    ''' <summary>
    ''' Implements only face and size, enough for SetFont to take a font element instead of a Font.
    ''' </summary>
    Private Class FontElement
        Implements mshtml.IHTMLFontElement
        Public Property face As String Implements mshtml.IHTMLFontElement.face
        Public Property size As Object Implements mshtml.IHTMLFontElement.size
    End Class

    <Fact>
    Public Sub SetFontTakesAFontElementsFaceAndSize()
        Start("x")
        Editor.Format.SetFont(New FontElement With {.face = "Courier", .size = "5"})
        ' From a font element, face and size are sent as given, with no further commands.
        Assert.Equal({"fontname Courier", "fontsize 5"}, Document.ExecutedCommands.Select(Function(c) c.Key & " " & Convert.ToString(c.Value)).ToArray())
    End Sub

    <Fact>
    Public Sub WordCountAndDateTimeCommands()
        Start("The quick" & vbCrLf & "brown fox jumps")
        Dim message As String = Nothing
        AnswerDialog(Sub(f)
                         ' The dialog keeps its message in a private string field, so the test
                         ' reads the first such field starting with "Words".
                         message = f.GetType().GetFields(Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Where(Function(x) x.FieldType Is GetType(String)).Select(Function(x) CStr(x.GetValue(f))).First(Function(v) v IsNot Nothing AndAlso v.StartsWith("Words"))
                         f.Close()
                     End Sub, Sub() Editor.Format.ExcuteCommand(HTMLBaseOperator.EnumAdvancedMenuCommands.Word_Count))
        Dim lines = message.Split({vbCrLf}, StringSplitOptions.RemoveEmptyEntries)
        ' The label is padded with 50 dots before the count; "The quick brown fox jumps" holds
        ' five words across the line break.
        Assert.Equal("Words " & New String("."c, 50) & "5", lines(0))
        Assert.EndsWith(".23", lines(1))
        Assert.EndsWith(".26", lines(2))

        Dim chosen As String = Nothing
        AnswerDialog(Sub(f)
                         Dim list = CType(f.Controls.Find("ListBox1", True).Single(), ListBox)
                         ' The date/time dialog offers 14 entries; index 1 is the long date, and
                         ' OK appends it to the end of the text.
                         Assert.Equal(14, list.Items.Count)
                         list.SelectedIndex = 1
                         chosen = CStr(list.SelectedItem)
                         CType(f.Controls.Find("btnOK", True).Single(), Button).PerformClick()
                     End Sub, Sub() Editor.Format.ExcuteCommand(HTMLBaseOperator.EnumAdvancedMenuCommands.Time_Date))
        Assert.Equal(Now.ToString("D"), chosen)
        Assert.Equal("The quick" & vbCrLf & "brown fox jumps" & chosen, Editor.Text)
    End Sub

    <Fact>
    Public Sub EditContextCommandsAndQueries()
        Start("alpha beta")
        ' A fresh document has no selection and no undo history, yet select-all is possible.
        Assert.False(Editor.Context.CanCopy())
        Assert.False(Editor.Context.CanUndo())
        Assert.True(Editor.Context.CanSelectAll())
        Editor.Context.SelectAll()
        ' Selecting raises at least one Context event; Distinct checks the kind, not the count.
        Assert.Equal({"Context"}, Seen.Where(Function(s) s = "Context").Distinct())
        Assert.True(Editor.Context.TextIsSelected())
        Assert.True(Editor.Context.CanCopy() And Editor.Context.CanCut() And Editor.Context.CanDelete())
        Editor.Context.Copy()
        Editor.Context.Cut()
        Editor.Context.RemoveFormat()
        Editor.Context.Delete()
        ' Copy, cut and delete leave no text; undo becomes possible while redo stays off until
        ' something is undone.
        Assert.Equal("", Editor.HTMLToText)
        Assert.True(Editor.Context.CanUndo())
        Assert.False(Editor.Context.CanRedo())
        Editor.Context.Undo()
        Editor.Context.Redo()
        Editor.Context.Paste()
        ' Each context method sends exactly one command, in call order.
        Assert.Equal({"selectall", "copy", "cut", "removeformat", "delete", "undo", "redo", "paste"}, Document.ExecutedCommands.Select(Function(c) c.Key).ToArray())
        Clipboard.SetText("clip")
        ' CanPaste is True only for text on the clipboard; an image or an empty clipboard gives
        ' False.
        Assert.True(Editor.Context.CanPaste())
        Clipboard.SetImage(New Drawing.Bitmap(2, 2))
        Assert.False(Editor.Context.CanPaste())
        Clipboard.Clear()
        Assert.False(Editor.Context.CanPaste())
    End Sub

    <Fact>
    Public Sub SpellCheckWalksEachWordOnceAndChangesOne()
        ' Before SessionStart there is no document, and the word list is empty.
        Assert.Empty(Editor.SpellCheck.BuildUniqueWordList())
        Start("I cnat spell, I cnat write")
        Dim spell = Editor.SpellCheck
        Dim events As New List(Of String)
        AddHandler spell.OnSpellCheckBegin, Sub() events.Add("Begin")
        AddHandler spell.OnSpellCheckComplete, Sub() events.Add("Complete")
        ' Words are split at spaces with punctuation kept, so "spell," stays whole, and repeats
        ' are dropped in first-seen order.
        Assert.Equal({"I", "cnat", "spell,", "write"}, spell.BuildUniqueWordList().Cast(Of String)())
        spell.SpellCheck()
        ' Until the first GetNextWord there is no current word.
        Assert.Null(spell.GetCurrentWord())
        Assert.Equal("I", spell.GetNextWord())
        Assert.Equal("cnat", spell.GetNextWord())
        Assert.Equal("cnat", spell.GetCurrentWord())
        spell.HighlightWord()
        ' HighlightWord selects the current word in the document, read back here through the
        ' selection's text range.
        Assert.Equal("cnat", CType(Document.selection.createRange(), mshtml.IHTMLTxtRange).text)
        ' With one argument ChangeWord replaces the current word everywhere, so both "cnat" become
        ' "can't".
        spell.ChangeWord("can't")
        Assert.Equal("I can't spell, I can't write", Editor.HTMLToText)
        ' With two arguments the given word is replaced; "spell," goes to "spell(" and then
        ' "spell".
        spell.ChangeWord("spell,", "spell(")
        spell.ChangeWord("spell(", "spell")
        Assert.Equal("I can't spell I can't write", Editor.HTMLToText)
        ' The walk follows the list built when SpellCheck started, so "spell," still comes even
        ' though the text no longer has it.
        Assert.Equal("spell,", spell.GetNextWord())
        Assert.Equal("write", spell.GetNextWord())
        Assert.Null(spell.GetNextWord())
        ' Begin and Complete each fire once, Complete when GetNextWord runs out and returns
        ' Nothing.
        Assert.Equal({"Begin", "Complete"}, events)
        spell.Cancel()
        Assert.Null(spell.GetCurrentWord())
    End Sub

    <Fact>
    Public Sub SaveHTMLWritesEachFormat()
        Start("<p>Saved &amp; sound</p>")
        ' A unique folder per run keeps saved files of different runs apart.
        Dim folder = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString("N"))
        IO.Directory.CreateDirectory(folder)
        ' Picks the save type by its 1-based index in the drop-down list, types the path into the
        ' other combo box and clicks Save; returns what was written at the path SaveHTML gives.
        Dim save = Function(index As Integer, name As String) As String
                       Dim result As String = Nothing
                       AnswerDialog(Sub(f)
                                        ' The exact type check leaves out controls derived from
                                        ' ComboBox.
                                        Dim boxes = f.Controls.OfType(Of ComboBox)().Where(Function(b) b.GetType() Is GetType(ComboBox)).ToArray()
                                        boxes.Single(Function(b) b.DropDownStyle = ComboBoxStyle.DropDownList).SelectedIndex = index - 1
                                        boxes.Single(Function(b) b.DropDownStyle <> ComboBoxStyle.DropDownList).Text = IO.Path.Combine(folder, name)
                                        f.Controls.OfType(Of Button)().Single(Function(b) b.Text = "Save").PerformClick()
                                    End Sub, Sub() result = Editor.SaveHTML())
                       Return IO.File.ReadAllText(result)
                   End Function
        ' Type 1 writes the full page with contenteditable "false", type 2 keeps "true", type 3
        ' plain decoded text; editing is allowed again afterwards.
        Assert.Equal("<html><head><title></title></head><body contenteditable=""false""><p>Saved &amp; sound</p></body></html>", save(1, "page.htm"))
        Assert.Contains("<body contenteditable=""true"">", save(2, "editable.htm"))
        Assert.Equal("Saved & sound", save(3, "text.txt"))
        Assert.True(Editor.HTMLController.AllowEditing)
        Dim cancelled As String = "unset"
        ' Closing the dialog without saving makes SaveHTML return Nothing.
        AnswerDialog(Sub(f) f.Close(), Sub() cancelled = Editor.SaveHTML())
        Assert.Null(cancelled)
        IO.Directory.Delete(folder, True)
    End Sub

    Private Shared Function PageSetup(ByVal name As String) As String
        ' Reads the current user's page-setup values that printing uses for header and footer.
        Using key = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\Microsoft\Internet Explorer\PageSetup")
            Return CStr(key.GetValue(name))
        End Using
    End Function

    <Fact>
    Public Sub PrintingBlanksHeaderAndFooterUnlessAskedToKeepThem()
        Start("Printed by the HTML editor test")
        Assert.Equal("&w&bPage &p of &P", PageSetup("header"))
        Assert.Equal("&u&b&d", PageSetup("footer"))
        Editor.Print()
        ' Print blanks both values unless PrintFooterHeader is set; with it, PrintPreview opens a
        ' PrintPreviewDialog and the header is back.
        Assert.Equal("", PageSetup("header"))
        Assert.Equal("", PageSetup("footer"))
        Dim previewed As Boolean
        Dim restored As New HTMLEditorControl
        restored.Dispose()
        Editor.PrintFooterHeader = True
        AnswerDialog(Sub(f)
                         previewed = TypeOf f Is PrintPreviewDialog
                         f.Close()
                     End Sub, Sub() Editor.PrintPreview())
        Assert.True(previewed)
        Assert.Equal("&w&bPage &p of &P", PageSetup("header"))
    End Sub

    <Fact>
    Public Sub NavigateAndNewPageGiveANewDocument()
        Start("old")
        Dim file = IO.Path.GetTempFileName()
        IO.File.WriteAllText(file, "<html><head><title>Loaded</title></head><body><p>From a file</p></body></html>")
        Assert.True(Editor.HTMLController.Navigate(file))
        ' Navigate returns True at once, but the document becomes ready only after loading, so the
        ' test polls.
        Assert.False(Editor.HTMLController.IsReady)
        Assert.True(WaitFor(Function() Editor.HTMLController.IsReady))
        Assert.Equal("Loaded", Editor.HTMLController.DocumentTitle)
        Assert.Equal("<p>From a file</p>", Editor.Text)
        ' Loading raises Context and then Ready with True; Dirty events are filtered out here.
        Assert.Equal({"Context", "Ready True"}, Seen.Where(Function(s) s <> "Dirty"))
        Editor.StopBrowser()
        ' After StopBrowser, NewPage still gives a fresh, empty document.
        Editor.HTMLController.NewPage()
        Assert.True(WaitFor(Function() Editor.HTMLController.IsReady))
        Assert.Equal("", Editor.HTMLToText)
        IO.File.Delete(file)
    End Sub

    <Fact>
    Public Sub DocumentEventsAreRelayed()
        Start("text")
        Dim relayed As New List(Of String)
        AddHandler Editor.OnDocumentMouseDown, Sub() relayed.Add("MouseDown")
        AddHandler Editor.OnDocumentMouseUp, Sub() relayed.Add("MouseUp")
        AddHandler Editor.OnDocumentMousemove, Sub() relayed.Add("MouseMove")
        AddHandler Editor.OnDocumentKeyDown, Sub() relayed.Add("KeyDown")
        AddHandler Editor.OnDocumentKeyUp, Sub() relayed.Add("KeyUp")
        AddHandler Editor.OnDocumentClick, Sub() relayed.Add("Click")
        AddHandler Editor.OnDocumentContextMenu, Sub() relayed.Add("ContextMenu")
        AddHandler Editor.OnDocumentFocusIn, Sub() relayed.Add("FocusIn")
        AddHandler Editor.OnDocumentFocusout, Sub() relayed.Add("FocusOut")
        Raise("OnKeyUp", New KeyEventArgs(Keys.A))
        ' A key release marks the document dirty and changes the context, and the editor relays it
        ' as KeyUp.
        Assert.Equal({"Context", "Dirty"}, Seen)
        Assert.Equal({"KeyUp"}, relayed)
        Seen.Clear() : relayed.Clear()
        Raise("OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0))
        Raise("OnMouseMove", New MouseEventArgs(MouseButtons.Left, 0, 40, 40, 0))
        ' A right-button release relays both MouseUp and ContextMenu; focus changes come out as
        ' FocusIn and FocusOut.
        Raise("OnMouseUp", New MouseEventArgs(MouseButtons.Right, 1, 40, 40, 0))
        Raise("OnClick", EventArgs.Empty)
        Raise("OnKeyDown", New KeyEventArgs(Keys.A))
        Raise("OnGotFocus", EventArgs.Empty)
        Raise("OnLostFocus", EventArgs.Empty)
        Assert.Equal({"MouseDown", "MouseMove", "MouseUp", "ContextMenu", "Click", "KeyDown", "FocusIn", "FocusOut"}, relayed)
        Assert.Equal({"Dirty", "Context"}, Seen)
        Seen.Clear()
        Editor.Context.SelectAll()
        Editor.Format.Bold()
        ' SelectAll and Bold each raise Context, and Bold then marks the document dirty.
        Assert.Equal({"Context", "Context", "Dirty"}, Seen.Take(3))
        Editor.Find()
    End Sub
End Class
