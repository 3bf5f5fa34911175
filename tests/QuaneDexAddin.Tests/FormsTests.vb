' Printing, workspace automation, the spell-check wrapper and the utility class.
Public Class FormsTests

    ''' <summary>
    ''' Swaps in a PreviewPrintController so that Print renders pages into memory rather than
    ''' sending them to a printer. The page count is the length of the preview's page info array.
    ''' The document keeps this controller, so any later Print on the same object also goes to
    ''' preview.
    ''' </summary>
    Private Shared Function CountPages(doc As SOPrint) As Integer
        Dim preview As New Printing.PreviewPrintController
        doc.PrintController = preview
        doc.Print()
        Return preview.GetPreviewPageInfo().Length
    End Function

    <Fact>
    Public Sub PrintSpreadsTheTextOverPagesAndAHandlerMayReplaceIt()
        ' The 400 lines, joined with CRLF, are long enough that the test expects more than three
        ' pages. The tests call Print with no dialog answered, so PromptPrinterSettings stays
        ' False.
        Dim doc As New SOPrint With {.PromptPrinterSettings = False, .Text = String.Join(vbCrLf, Enumerable.Range(1, 400).Select(Function(i) "Line " & i))}
        Assert.True(CountPages(doc) > 3)
        Dim modes As New List(Of SOPrintArguments.PrintMode)
        ' The handler replaces e.Text on the first page. The test then expects three things: the
        ' replacement is written back to doc.Text, the rest of the job fits on one page, and the
        ' handler runs once in Printing mode.
        AddHandler doc.PrintPage, Sub(s, e)
                                      modes.Add(e.Mode)
                                      e.Text = "One short line"
                                  End Sub
        Assert.Equal(1, CountPages(doc))
        Assert.Equal("One short line", doc.Text)
        ' Single() throws if the handler ran more than once, so this also checks that one page
        ' raises one PrintPage event.
        Assert.Equal(SOPrintArguments.PrintMode.Printing, modes.Single())
    End Sub

    <Fact>
    Public Sub PrintReachesThePrinterAndPreviewCarriesItsMode()
        ' No preview controller is set here, so Print uses whatever controller the document has by
        ' default.
        Dim doc As New SOPrint With {.PromptPrinterSettings = False, .Text = "Printed by the add-in SDK test"}
        Dim modes As New List(Of SOPrintArguments.PrintMode)
        AddHandler doc.PrintPage, Sub(s, e) modes.Add(e.Mode)
        doc.DocumentName = "SOPrintTest"
        doc.Print()
        ' The first delegate gets the preview window and closes it only after a PrintPreview-mode
        ' page event has been seen. Closing sooner could end the preview before any page was
        ' raised.
        AnswerDialog(Sub(f)
                         WaitFor(Function() modes.Contains(SOPrintArguments.PrintMode.PrintPreview))
                         f.Close()
                     End Sub, Sub() doc.PrintPreview())
        ' Print finishes before the preview starts, so the first recorded mode comes from Print
        ' and the last from the preview.
        Assert.Equal(SOPrintArguments.PrintMode.Printing, modes.First())
        Assert.Equal(SOPrintArguments.PrintMode.PrintPreview, modes.Last())
    End Sub

    ''' <summary>
    ''' Records what the spell-check wrapper does to it: the controls handed over, the caption set,
    ''' and the flag of the last SpellCheck call. CheckedFromStart stays Nothing until SpellCheck
    ''' runs.
    ''' </summary>
    Private Class SpellChecker
        Public ReadOnly Controls As New List(Of Object)
        Public SpellCaption As String
        Public CheckedFromStart As Boolean?
        Public Sub ReleaseControls()
            Controls.Clear()
        End Sub
        Public Sub AddControl(c As Object)
            Controls.Add(c)
        End Sub
        Public Sub SpellCheck(fromStart As Boolean)
            CheckedFromStart = fromStart
        End Sub
    End Class

    <Fact>
    Public Sub AutomationMapsControlsToDataAndBack()
        Dim workspace As New SOWorkSpaceAddin
        Dim panel As New Panel With {.Name = "Panel1"}
        Dim title As New TextBox With {.Name = "txtTitle", .Text = "Groceries"}
        ' The check box sits inside a panel, so the automation must find controls below the top
        ' level.
        Dim done As New CheckBox With {.Name = "chkDone", .Checked = True}
        ' The box is registered but invisible, and the test expects every output to leave it out.
        Dim hidden As New TextBox With {.Name = "txtHidden", .Text = "secret", .Visible = False}
        panel.Controls.Add(done)
        workspace.Controls.AddRange({title, panel, hidden})
        Dim auto = workspace.AddIn.Automation
        auto.Add(workspace, title)
        ' "Checked" names the property read and written for this control. The other two use the
        ' default, which the assertions show is Text.
        auto.Add(workspace, done, "Checked")
        auto.Add(workspace, hidden)

        ' The result has one row and one column per visible registered control, named after the
        ' control. Values are strings, so Checked becomes "True".
        Dim table = auto.ControlsToDataTable(workspace, "Options")
        Assert.Equal("Options", table.TableName)
        Assert.Equal("Groceries", table.Rows(0)("txtTitle"))
        Assert.Equal("True", table.Rows(0)("chkDone"))
        Assert.False(table.Columns.Contains("txtHidden"))
        ' The text form is a " --- Options --- " header, a blank line, then one "name : value"
        ' line per control, each ending in CRLF.
        Assert.Equal(" --- Options --- " & vbCrLf & vbCrLf & "txtTitle : Groceries" & vbCrLf & "chkDone : True" & vbCrLf, auto.ControlsToText(workspace, "Options"))
        Assert.Contains("chkDone : </FONT></B></TD>  <TD VALIGN='top'><FONT SIZE='2' FACE='Arial'>True</FONT>", auto.ControlsToHTML(workspace, Nothing))
        title.Text = "<b>Tea</b>"
        ' Control text is HTML-encoded before it is placed in the table cell.
        Assert.Contains("&lt;b&gt;Tea&lt;/b&gt;", auto.ControlsToHTML(workspace, Nothing))

        table.Rows(0)("txtTitle") = "Hardware"
        table.Rows(0)("chkDone") = "False"
        ' Values go back through the same column names. The string "False" clears Checked.
        auto.SetControlsFromDataTable(workspace, table)
        Assert.Equal("Hardware", title.Text)
        Assert.False(done.Checked)

        Dim checker As New SpellChecker
        ' Of the three registered controls, only the visible text box reaches the checker. The
        ' caption becomes "Spell Check" and the check does not start from the beginning.
        workspace.AddIn.SpellCheck.ConnectSpellCheckControl(checker)
        auto.SpellCheckControls(workspace)
        Assert.Equal({title}, checker.Controls)
        Assert.Equal("Spell Check", checker.SpellCaption)
        Assert.Equal(False, checker.CheckedFromStart)
    End Sub

    <Fact>
    Public Sub SpellCheckDrivesTheConnectedControlAndFiresItsEvents()
        Dim spell As New SOSpellCheck
        Dim checker As New SpellChecker
        ' A control left over from before must be released when the checker is connected.
        checker.Controls.Add("left over")
        spell.ConnectSpellCheckControl(checker)
        Assert.Empty(checker.Controls)
        Dim box As New TextBox
        spell.AddControl(box)
        spell.DialogTitle = "Check"
        Assert.Equal("Check", spell.DialogTitle)
        spell.DoSpellCheck(True)
        Assert.Equal(True, checker.CheckedFromStart)
        Assert.Equal({box}, checker.Controls)
        spell.ReleaseControls()
        Assert.Empty(checker.Controls)

        Dim fired As New List(Of String)
        AddHandler spell.BeforeChange, Sub() fired.Add("BeforeChange")
        AddHandler spell.AfterChange, Sub() fired.Add("AfterChange")
        AddHandler spell.BeforeNextSpellCheckControl, Sub() fired.Add("BeforeNext")
        AddHandler spell.CompleteSpellCheck, Sub() fired.Add("Complete")
        AddHandler spell.AfterSpellCheckDialogIsDisplayed, Sub() fired.Add("Displayed")
        ' Id 4 is never sent. Six ids give five entries, so one of these ids raises none of the
        ' five subscribed events.
        For Each id In {1, 2, 3, 5, 6, 7}
            spell.FireEvent(CType(id, SOSpellCheck.SOSpellCheckEventsEnum))
        Next
        Assert.Equal({"BeforeNext", "Complete", "BeforeChange", "AfterChange", "Displayed"}, fired)
    End Sub

    <Fact>
    Public Sub UtilityMakesIdsBrowsesAndNamesAddinTypes()
        Dim u As New SOUtility
        ' With no argument the id is 32 lowercase hex digits with no dashes. With True it is the
        ' 36-character dashed form.
        Assert.Matches("^[0-9a-f]{32}$", u.CreateGUID())
        Assert.Equal(36, u.CreateGUID(True).Length)
        Assert.Equal(QuaneDex.Addin.Interfaces.SOAddinType.SOAddin_Workspace, u.GetAddinType(GetType(SOWorkSpaceAddin)))
        ' A lowercase full type name given as a string still maps to Export.
        Assert.Equal(QuaneDex.Addin.Interfaces.SOAddinType.SOAddin_Export, u.GetAddinType("quanedex.addin.baseclasses.soexportaddin"))
        ' A subclass of SOWorkSpaceAddin maps to DoesNotExist, so the match is on the exact type
        ' and not on inheritance.
        Assert.Equal(QuaneDex.Addin.Interfaces.SOAddinType.SOAddin_DoesNotExist, u.GetAddinType(GetType(RecordingWorkspace)))
        Assert.True(u.IsQuaneDexType(GetType(SONodeOutputAddin)))
        ' A null name gives False rather than an exception.
        Assert.False(u.IsQuaneDexType(CStr(Nothing)))

        Dim start = System.IO.Path.GetTempPath()
        Dim chosen As String = "unset"
        ' Pressing OK returns the start folder. TrimEnd removes any difference in a trailing
        ' slash.
        AnswerDialog(Sub(f) f.DialogResult = DialogResult.OK, Sub() chosen = u.BrowseForFolderPath(start, "Pick"))
        Assert.Equal(start.TrimEnd("/"c), chosen.TrimEnd("/"c))
        ' Closing the dialog without OK makes the call return Nothing.
        AnswerDialog(Sub(f) f.Close(), Sub() chosen = u.BrowseForFolderPath(start))
        Assert.Null(chosen)
    End Sub
End Class
