''' <summary>
''' Wraps one MSHTML document in editor operations: spell-check word stepping and highlighting, text
''' formatting, and clipboard or undo editing with enablement checks. HTMLBaseOperator holds the
''' document and runs each named command through execCommand, and the three other classes derive
''' from it. A spell check runs in order: SpellCheck builds a list of unique words, then the caller
''' loops on GetNextWord and calls HighlightWord or ChangeWord until OnSpellCheckComplete fires.
''' HTMLContext raises OnUpdateContextEvent after every clipboard or undo command, so a host can
''' refresh its buttons through the Can methods.
''' </summary>
Public Class HTMLSpellCheck
    Inherits HTMLBaseOperator
    Event OnSpellCheckComplete()
    Event OnSpellCheckBegin()
    ''' <summary>
    ''' Position in CurrentList of the word GetCurrentWord returns; Cancel sets it to -1 so the next
    ''' GetNextWord yields index 0.
    ''' </summary>
    Private WordIndex As Integer
    ''' <summary>
    ''' Unique words of the body text for the check in progress, or Nothing when no check is
    ''' running.
    ''' </summary>
    Private CurrentList As ArrayList

    ''' <summary>
    ''' Clears the check, so GetCurrentWord returns Nothing and the next GetNextWord raises
    ''' OnSpellCheckComplete.
    ''' </summary>
    Public Sub Cancel()
        CurrentList = Nothing
        WordIndex = -1
    End Sub

    ''' <summary>
    ''' Exactly one of the two events fires; after OnSpellCheckBegin the caller pulls words one at a
    ''' time with GetNextWord.
    ''' </summary>
    Public Sub SpellCheck()
        Cancel()
        CurrentList = BuildUniqueWordList()
        If CurrentList.Count = 0 Then ' no words found, so there is nothing to spell check
            RaiseEvent OnSpellCheckComplete()
        Else
            RaiseEvent OnSpellCheckBegin()
        End If
    End Sub
    Public Sub HighlightPhraseParts(ByVal Phrase As String)
        HighlightPhraseParts(Phrase, False)
    End Sub
    ''' <summary>
    ''' Splitting on single spaces gives empty pieces for doubled spaces; ProcessPage drops them,
    ''' since VB compares an empty string equal to Nothing.
    ''' </summary>
    Public Sub HighlightPhraseParts(ByVal Phrase As String, ByVal HighLightOnce As Boolean)
        Dim s() As String = Phrase.Split(" "c)
        Dim Word As String
        For Each Word In s
            HighlightWord(Word, HighLightOnce)
        Next
    End Sub
    Public Sub HighlightWord(ByVal SearchText As String, ByVal HighLightOnce As Boolean)
        ProcessPage(SearchText, False, "", HighLightOnce)
    End Sub
    Public Sub HighlightWord(ByVal SearchText As String)
        ProcessPage(SearchText, False, "", True)
    End Sub

    ''' <summary>
    ''' Counts the occurrences of SearchText in the body text, then runs findText that many times,
    ''' selecting and scrolling to each hit and optionally pasting NewWord over it.
    ''' </summary>
    Private Sub ProcessPage(ByVal SearchText As String, ByVal SearchAndChange As Boolean, Optional ByVal NewWord As String = "", Optional ByVal HighLightOnce As Boolean = True)
        ' Catches both Nothing and an empty string, as VB string comparison treats them as equal.
        If SearchText = Nothing Then Exit Sub
        SearchText = SearchText.Trim()
        ' A text range over the whole body; findText narrows it to the matched text.
        Dim doc As mshtml.IHTMLTxtRange = CType(CType(Document.body, Object).createTextRange, mshtml.IHTMLTxtRange)
        Try
            Dim ErrorsOccured As Boolean

            ' SearchText is matched as plain text here, and the number of matches sets how many
            ' times findText runs below.
            Dim Matches As System.Text.RegularExpressions.MatchCollection = System.Text.RegularExpressions.Regex.Matches(doc.text, System.Text.RegularExpressions.Regex.Escape(SearchText))
            Dim MatchFound As System.Text.RegularExpressions.Match
            For Each MatchFound In Matches
                Dim matchstatus As Boolean = doc.findText(SearchText, 1, 2)
                If matchstatus = True Then
                    doc.scrollIntoView(True)
                    doc.select()
                    ' When changing, HighLightOnce is ignored and every counted occurrence is
                    ' replaced.
                    If SearchAndChange = True Then
                        doc.pasteHTML(NewWord)
                    ElseIf HighLightOnce = True Then
                        Exit For
                    End If
                Else
                    ErrorsOccured = True
                End If
                ' A fresh whole-body range makes the next findText search again from the start of
                ' the document. When changing, the previous hit is already replaced, so "cat cat"
                ' changed to "dog" takes two passes, each replacing the first remaining "cat".
                doc = CType(CType(Document.body, Object).createTextRange, mshtml.IHTMLTxtRange)
            Next

        Catch
        End Try
    End Sub
    ''' <summary>
    ''' Replaces every occurrence of the word GetNextWord last returned.
    ''' </summary>
    Public Sub ChangeWord(ByVal NewWord As String)
        ChangeWord(GetCurrentWord(), NewWord)
    End Sub
    Public Sub ChangeWord(ByVal OldWord As String, ByVal NewWord As String)
        ProcessPage(OldWord, True, NewWord)
    End Sub
    Public Sub HighlightWord()
        HighlightWord(GetCurrentWord())
    End Sub

    ''' <summary>
    ''' An index of -1, an index past the end, or a Nothing list all throw inside the Try and give
    ''' Nothing.
    ''' </summary>
    Public Function GetCurrentWord() As String
        Try
            Return CType(CurrentList(WordIndex), String)
        Catch
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Example with two words after SpellCheck: calls return word 0, then word 1, and the third
    ''' call cancels, raises OnSpellCheckComplete and returns Nothing. Every path except a returned
    ''' word ends with Nothing.
    ''' </summary>
    Public Function GetNextWord() As String
        If CurrentList Is Nothing = False Then
            Try
                WordIndex += 1
                If CurrentList.Count > WordIndex Then
                    Return CType(CurrentList(WordIndex), String)
                Else
                    Cancel()
                    RaiseEvent OnSpellCheckComplete()
                End If
            Catch
            End Try

        Else
            RaiseEvent OnSpellCheckComplete()
        End If
    End Function
    ''' <summary>
    ''' Splits the body's innerText on spaces only, so words joined by a line break or tab stay one
    ''' entry, and punctuation stays attached. Comparison is case-sensitive, so "The" and "the" are
    ''' both kept. A missing body yields an empty list.
    ''' </summary>
    Public Function BuildUniqueWordList() As ArrayList
        Dim List As New ArrayList()
        Try
            Dim s() As String = Document.body.innerText.Split(" "c)
            Dim w As String
            For Each w In s
                Dim w2 As String = w
                Try
                    w2 = w.Trim()
                    ' IndexOf scans the list linearly, so building the list grows with the square
                    ' of the word count.
                    If List.IndexOf(w2) = -1 Then
                        If w2.Length > 0 Then
                            List.Add(w2)

                        End If
                    End If
                Catch
                End Try
            Next
        Catch
        End Try
        Return List
    End Function
    Public Sub New(ByVal o As mshtml.HTMLDocumentClass)
        MyBase.New(o)
        WordIndex = 1
    End Sub
End Class
Public Class HTMLFormatter
    Inherits HTMLBaseOperator
    Public Function FormatTextasHTML(ByVal s As String) As String
        Try
            ' The text is HTML-encoded first. Only CR LF pairs become breaks, so a lone CR or LF is
            ' kept. A tab becomes eleven non-breaking spaces. A Nothing input throws and is
            ' returned unchanged.
            Return System.Net.WebUtility.HtmlEncode(s).Replace(Chr(13) & Chr(10), "<BR>").Replace(vbTab, "&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;")
        Catch
            Return s
        End Try
    End Function
    Public Function Allow2DPositiong(ByVal state As Boolean) As Boolean
        Return MyBase.Execute("2D-Position", False, state)
    End Function
    Public Function AllowMultipleSelection(ByVal state As Boolean) As Boolean
        Return MyBase.Execute("MultipleSelection", False, state)
    End Function

    ''' <summary>
    ''' Alpha is dropped: opaque red gives "RGB(255,0,0)".
    ''' </summary>
    Friend Function ToRGBString(ByVal c As Color) As String
        Return "RGB(" & c.R & "," & c.G & "," & c.B & ")"
    End Function
    Public Function ForeColor(ByVal c As Color) As Boolean
        Return MyBase.Execute("ForeColor", False, ToRGBString(c))
    End Function
    Public Function Backcolor(ByVal c As Color) As Boolean
        Return MyBase.Execute("BackColor", False, ToRGBString(c))
    End Function
    ''' <summary>
    ''' Returns the nearest FONT element at or above the element under the current mouse event.
    ''' </summary>
    Public Function GetFont() As mshtml.IHTMLFontElement
        Try
            Dim e As mshtml.IHTMLElement = CType(GetElementAtPoint(), mshtml.IHTMLElement)
            ' The element itself is tested first, then its ancestors. Any failure, including a
            ' missing current event in GetElementAtPoint, returns Nothing.
            If TypeOf e Is mshtml.IHTMLFontElement Then Return CType(e, mshtml.IHTMLFontElement)
            Do Until e.parentElement Is Nothing
                e = e.parentElement
                ' parentElement is read again here, so a parent that vanishes between reads ends
                ' the search with Nothing.
                If e Is Nothing Then Exit Function
                If TypeOf e Is mshtml.IHTMLFontElement Then Return CType(e, mshtml.IHTMLFontElement)
            Loop
            Return Nothing

        Catch
            Return Nothing
        End Try
    End Function


    ''' <summary>
    ''' The size attribute is converted with CInt, and FontSize clamps the result into 1 to 7.
    ''' </summary>
    Public Function SetFont(ByVal f As mshtml.IHTMLFontElement) As Boolean

        Me.FontName(f.face)
        Me.FontSize(CInt(f.size))

    End Function
    Public Function SetFont(ByVal f As Font) As Boolean

        Me.FontName(f)
        ' The point size goes to the nearest HTML size: 8, 10, 12, 14, 18, 24 and 36 points are 1 to 7.
        Me.FontSize(1 + Array.FindAll(New Single() {9, 11, 13, 16, 21, 30}, Function(p) f.Size >= p).Length)
        ' Italic and bold are only applied when the Font has them; nothing clears them when it
        ' doesn't.
        If f.Italic Then Me.Italic()
        If f.Bold Then Me.Bold()

    End Function
    Public Function FontName(ByVal f As Font) As Boolean
        Return FontName(f.Name)
    End Function

    Public Function FontName(ByVal Name As String) As Boolean
        Return MyBase.Execute("FontName", False, Name)
    End Function
    Public Function FontSize(ByVal x As Integer) As Boolean
        ' HTML font sizes run from 1 to 7, so 12 becomes 7 and 0 becomes 1.
        If x > 7 Then x = 7
        If x < 1 Then x = 1
        Return MyBase.Execute("FontSize", False, x)
    End Function
    Public Function Italic() As Boolean
        Return Execute("italic")
    End Function
    Public Function Bold() As Boolean
        Return Execute("bold")
    End Function
    Public Function Underline() As Boolean
        Return Execute("Underline")
    End Function
    Public Function Outdent() As Boolean
        Return Execute("Outdent")
    End Function
    Public Function Indent() As Boolean
        Return Execute("Indent")
    End Function
    Public Function JustifyCenter() As Boolean
        Return Execute("JustifyCenter")
    End Function
    Public Function JustifyLeft() As Boolean
        Return Execute("JustifyLeft")
    End Function
    Public Function JustifyRight() As Boolean
        Return Execute("JustifyRight")
    End Function
    Public Function InsertUnorderedList() As Boolean
        Return Execute("InsertUnorderedList")
    End Function
    Public Function Bulletted() As Boolean
        Return InsertUnorderedList()
    End Function
    Public Function Numbered() As Boolean
        Return InsertOrderedList()
    End Function
    ''' <summary>
    ''' Routes a menu choice to the enum overload of the base Execute.
    ''' </summary>
    Public Function ExcuteCommand(ByVal e As HTMLBaseOperator.EnumAdvancedMenuCommands) As Boolean
        Return MyBase.Execute(e)
    End Function
    Public Function InsertOrderedList() As Boolean
        Return Execute("InsertOrderedList")
    End Function

    Public Function InsertHorizontalRule() As Boolean
        Return Execute("InsertHorizontalRule")
    End Function

    Public Function AbsolutePosition() As Boolean
        Return Execute("AbsolutePosition")
    End Function
    Public Sub New(ByVal o As mshtml.HTMLDocumentClass)
        MyBase.New(o)
    End Sub

End Class
Public Class HTMLContext
    Inherits HTMLBaseOperator
    Event OnUpdateContextEvent()
    Public Function Redo() As Boolean
        Return MyBase.ExecuteUpdateContext("Redo")
    End Function
    Public Function Undo() As Boolean
        Return MyBase.ExecuteUpdateContext("Undo")
    End Function
    Public Function Cut() As Boolean
        Return MyBase.ExecuteUpdateContext("Cut")
    End Function
    Public Function Copy() As Boolean
        Return MyBase.ExecuteUpdateContext("Copy")
    End Function
    Public Function Paste() As Boolean
        Return MyBase.ExecuteUpdateContext("Paste")
    End Function
    Public Function Delete() As Boolean
        Return MyBase.ExecuteUpdateContext("Delete")
    End Function
    Public Function SelectAll() As Boolean
        Return MyBase.ExecuteUpdateContext("SelectAll")
    End Function
    Public Function RemoveFormat() As Boolean
        Return MyBase.ExecuteUpdateContext("RemoveFormat")
    End Function
    Public Function CanRedo() As Boolean
        Return MyBase.CanExecute("Redo")
    End Function
    Public Function CanUndo() As Boolean
        Return MyBase.CanExecute("Undo")
    End Function
    Public Function CanCopy() As Boolean
        Return MyBase.CanExecute("Copy")
    End Function
    Public Function CanCut() As Boolean
        Return MyBase.CanExecute("Cut")
    End Function
    Public Function CanPaste() As Boolean
        ' Paste availability comes from the clipboard holding HTML or text, not from the
        ' document's own command state.
        Return ClipBoardSupported()
    End Function
    ''' <summary>
    ''' A control selection doesn't convert to a text range, so the cast throws and the result is
    ''' False.
    ''' </summary>
    Public Function TextIsSelected() As Boolean
        Try
            Return CType(Document.selection.createRange, mshtml.IHTMLTxtRange).text.Length > 0
        Catch
            Return False
        End Try
    End Function

    Public Function CanDelete() As Boolean
        Return TextIsSelected()
    End Function
    Public Function CanSelectAll() As Boolean
        Try
            ' False for an empty body or when the body can't be read.
            Return Document.body.innerText.Length > 0
        Catch
            Return False
        End Try
    End Function
    Private Function ClipBoardSupported() As Boolean
        Dim iData As System.Windows.Forms.IDataObject
        iData = System.Windows.Forms.Clipboard.GetDataObject
        If iData Is Nothing Then Return False

        ' Or evaluates both format checks; True when either format is present.
        Return iData.GetDataPresent(DataFormats.Html) Or iData.GetDataPresent(DataFormats.Text)


    End Function
    Public Sub New(ByVal o As mshtml.HTMLDocumentClass)
        MyBase.New(o)
    End Sub
    ''' <summary>
    ''' Re-raises the protected base event as a public one that hosts can handle.
    ''' </summary>
    Private Sub HTMLContext_OnUpdateContext() Handles MyBase.OnUpdateContext
        RaiseEvent OnUpdateContextEvent()
    End Sub
End Class
''' <summary>
''' Holds the MSHTML document and the shared ways of running editing commands on it for the derived
''' classes.
''' </summary>
Public Class HTMLBaseOperator

    ''' <summary>
    ''' Uses the coordinates of the window's current event, so it only works while an event is being
    ''' handled; otherwise the event is Nothing and the call throws.
    ''' </summary>
    Public Function GetElementAtPoint() As Object
        With Document
            Return .elementFromPoint(.parentWindow.event.x, .parentWindow.event.y)
        End With
    End Function

    Public Function InsertHTML(ByVal e As String) As Boolean
        If Document Is Nothing = False Then
            If Document.selection Is Nothing = False Then
                ' A control selection (an image, say) is no text range and gives False.
                Dim r As mshtml.IHTMLTxtRange = TryCast(Document.selection.createRange(), mshtml.IHTMLTxtRange)
                If r Is Nothing = False Then
                    r.pasteHTML(e)
                    Return True
                Else
                    Return False
                End If
            Else
                ' With no selection object the HTML is appended at the end of the body.
                Document.body.insertAdjacentHTML("beforeEnd", e)
                Return True
            End If
        End If
        Return False


    End Function
    Public Enum EnumAdvancedMenuCommands
        Word_Count = 1
        Horizonatal_Rule = 2
        Time_Date = 3
    End Enum

    ''' <summary>
    ''' Returns False unless a branch sets the result; a cancelled date dialog or a missing document
    ''' gives False.
    ''' </summary>
    Protected Function Execute(ByVal e As EnumAdvancedMenuCommands) As Boolean

        Select Case e
            Case EnumAdvancedMenuCommands.Horizonatal_Rule
                Return Execute("InsertHorizontalRule")
            Case EnumAdvancedMenuCommands.Time_Date
                If Document Is Nothing = False Then
                    Dim f As New FormDateTime
                    ' Inside a text selection the chosen text goes in through pasteHTML, so markup
                    ' in it is parsed; without a selection it is appended as plain text at the
                    ' body's end.
                    If f.ShowDialog() = DialogResult.OK Then
                        If Document.selection Is Nothing = False Then
                            Dim r As mshtml.IHTMLTxtRange = TryCast(Document.selection.createRange(), mshtml.IHTMLTxtRange)
                            If r Is Nothing = False Then
                                r.pasteHTML(f.SelectedText)
                                Execute = True
                            End If
                        Else
                            Document.body.insertAdjacentText("beforeEnd", f.SelectedText)
                            Execute = True
                        End If
                    End If
                    ' The dialog is closed and disposed whether or not the user confirmed.
                    If f Is Nothing = False Then
                        f.Close()
                        f.Dispose()
                        f = Nothing
                    End If
                End If
            Case EnumAdvancedMenuCommands.Word_Count
                If Document Is Nothing = False Then
                    Dim WORDCOUNT As Integer
                    Dim sTextNoSpace As Integer
                    Dim sTextWithSpace As Integer
                    ' Counts over the whole body's text, not the selection.
                    Dim r As mshtml.IHTMLTxtRange = CType(CType(Document.body, Object).createTextRange, mshtml.IHTMLTxtRange)
                    Dim s As String
                    Dim s1 As String
                    If r Is Nothing = True Then
                        MsgBox("No Words")
                    Else

                        If r.text <> Nothing Then
                            ' Spaces, tabs and line breaks separate words, and runs of them
                            ' count no empty words.
                            WORDCOUNT = r.text.Split(New Char() {" "c, ControlChars.Tab, ControlChars.Cr, ControlChars.Lf}, StringSplitOptions.RemoveEmptyEntries).Length
                            Dim f As String = r.text
                            ' Only spaces are removed, so tabs and line breaks still count as
                            ' characters.
                            sTextNoSpace = f.Replace(" ", "").Length
                            sTextWithSpace = f.Length

                        End If
                        ' Each line is padded with dots so its length is fixed: the six-letter
                        ' placeholder becomes 63 or 60 minus the label's length in dots, giving 57
                        ' characters for the words line and 54 for the others. "Words INSERT5" is
                        ' 13 long, so it becomes "Words", a space, 50 dots and "5".
                        s1 = "Words INSERT" & CStr(WORDCOUNT)
                        s = s & s1.Replace("INSERT", StrDup(63 - s1.Length, ".")) & vbCrLf
                        s1 = "Characters (no spaces) INSERT" & CStr(sTextNoSpace)
                        s = s & s1.Replace("INSERT", StrDup(60 - s1.Length, ".")) & vbCrLf
                        s1 = "Characters (with spaces) INSERT" & CStr(sTextWithSpace)
                        s = s & s1.Replace("INSERT", StrDup(60 - s1.Length, ".")) & vbCrLf
                        MessageBox.Show(s, "Word Count")
                        Execute = True
                    End If

                End If
        End Select
    End Function
    Protected Function Execute(ByVal CommandID As String) As Boolean
        Return Execute(CommandID, False, Nothing)
    End Function

    Protected Function Execute(ByVal CommandID As String, ByVal ShowUI As Boolean) As Boolean
        Return Execute(CommandID, ShowUI, Nothing)
    End Function
    ''' <summary>
    ''' The command name is lowercased before execCommand. True means only that no exception was
    ''' thrown, not that the command changed anything.
    ''' </summary>
    Protected Function Execute(ByVal CommandID As String, ByVal ShowUI As Boolean, ByVal value As Object) As Boolean
        Try
            Me._Document.execCommand(CommandID.ToLower(), ShowUI, value)
            Return True
        Catch
            Return False
        End Try


    End Function


    Protected Event OnUpdateContext()

    ''' <summary>
    ''' Reflection.Missing.Value stands in for the omitted value argument. The update event is
    ''' raised on success and on failure alike, and errors from its handlers are swallowed, so the
    ''' result reflects only the command.
    ''' </summary>
    Protected Function ExecuteUpdateContext(ByVal CommandID As String) As Boolean
        Dim fReturn As Boolean
        Try
            _Document.execCommand(CommandID.ToLower(), False, Reflection.Missing.Value)
            fReturn = True
        Catch
            fReturn = False
        End Try
        Try
            RaiseEvent OnUpdateContext()

        Catch

        End Try

        Return fReturn
    End Function

    ''' <summary>
    ''' Any error while querying is reported as not enabled.
    ''' </summary>
    Protected Function CanExecute(ByVal CommandID As String) As Boolean
        Try
            Return _Document.queryCommandEnabled(CommandID.ToLower())
        Catch
            Return False
        End Try

    End Function
    Private _Document As mshtml.HTMLDocumentClass
    Protected ReadOnly Property Document() As mshtml.HTMLDocumentClass
        Get
            Try
                Return Me._Document
            Catch
                Return Nothing
            End Try

        End Get

    End Property
    ''' <summary>
    ''' Each derived operator is built around a document supplied by its creator; nothing here
    ''' replaces it later.
    ''' </summary>
    Friend Sub New(ByVal o As mshtml.HTMLDocumentClass)
        MyBase.New()
        Me._Document = o
    End Sub

End Class
