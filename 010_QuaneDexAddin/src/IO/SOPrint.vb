' Prints a block of plain text over as many pages as it needs, and can show printer setup, page
' setup or a preview dialog first. Print and PrintPreview record Mode and then hand off to the
' base PrintDocument. For each page the base raises PrintPage; SOPrint_PrintPage re-raises it with
' SOPrintArguments so a handler can supply the text. OnPrintPage then lays out whatever text
' remains inside the margins. A static counter in OnPrintPage carries the character offset from
' page to page and resets once the text is exhausted.
Imports System.Drawing.Printing
Imports System.Drawing.Text

Namespace IO

    Public Class SOPrint
        Inherits PrintDocument


#Region " Constructors "
        ''' <summary>
        ''' Inside this class PrintPageEventHandler resolves to the nested delegate declared below,
        ''' so this event passes SOPrintArguments. The base event still fires internally and feeds
        ''' this one.
        ''' </summary>
        Public Shadows Event PrintPage As PrintPageEventHandler


        Private fntPrintFont As New Font(New FontFamily(GenericFontFamilies.Serif), 10)
        ''' <summary>
        ''' Starts as "." and the Text setter turns Nothing back into ".", so OnPrintPage never
        ''' receives a Nothing text from the setter.
        ''' </summary>
        Private strText As String = "."

        Private _PromptPageSettings As Boolean = False
        ''' <summary>
        ''' By default Print shows the printer dialog but not the page setup dialog.
        ''' </summary>
        Private _PromptPrinterSettings As Boolean = True
        Private _IsPrintPreview As Boolean = False
        Private _Mode As Arguments.SOPrintArguments.PrintMode = Arguments.SOPrintArguments.PrintMode.NoneSet


        Public ReadOnly Property Mode() As Arguments.SOPrintArguments.PrintMode
            Get
                Return _Mode
            End Get
        End Property


        Public Property IsPrintPreview() As Boolean
            Get
                Return _IsPrintPreview
            End Get
            Set(ByVal value As Boolean)
                _IsPrintPreview = value
            End Set
        End Property

        Public Property PromptPrinterSettings() As Boolean
            Get
                Return _PromptPrinterSettings
            End Get
            Set(ByVal value As Boolean)
                _PromptPrinterSettings = value
            End Set
        End Property

        Public Property PromptPageSettings() As Boolean
            Get
                Return _PromptPageSettings
            End Get
            Set(ByVal value As Boolean)
                _PromptPageSettings = value
            End Set
        End Property

        ''' <summary>
        ''' The dialog edits this document's settings, and they are copied back only on OK, so
        ''' Cancel leaves the printer unchanged.
        ''' </summary>
        Public Function ShowPrinterSetup() As DialogResult
            Dim dlg As New PrintDialog()
            dlg.Document = Me
            ShowPrinterSetup = dlg.ShowDialog()
            If ShowPrinterSetup = DialogResult.OK Then
                Me.PrinterSettings = dlg.PrinterSettings
            End If
        End Function


        ''' <summary>
        ''' DefaultPageSettings is reassigned only on OK, so a cancelled dialog keeps the current
        ''' page size, margins and orientation.
        ''' </summary>
        Public Function ShowPageSetup() As DialogResult
            Dim dlg As New PageSetupDialog
            dlg.PageSettings = Me.DefaultPageSettings
            ShowPageSetup = dlg.ShowDialog()
            If ShowPageSetup = DialogResult.OK Then
                Me.DefaultPageSettings = dlg.PageSettings
            End If
        End Function


        Public Shadows Sub Print()
            Dim ContinueToPrint As Boolean = True
            _Mode = Arguments.SOPrintArguments.PrintMode.Printing
            If _PromptPrinterSettings Then ContinueToPrint = (ShowPrinterSetup() = DialogResult.OK)
            ' And evaluates both sides, so with both prompts on, the page setup dialog still
            ' appears after a cancelled printer dialog. Either cancel stops printing.
            If _PromptPageSettings Then ContinueToPrint = ContinueToPrint And (ShowPageSetup() = DialogResult.OK)
            If ContinueToPrint Then MyBase.Print()
        End Sub

        Public Shadows Sub PrintPreview()
            ' This flag is set here and is not cleared by Print, so it stays True after the first
            ' preview. Errors from the preview are shown in a message box rather than thrown.
            _IsPrintPreview = True
            Dim ContinueToPrint As Boolean = True
            Try
                _Mode = Arguments.SOPrintArguments.PrintMode.PrintPreview
                Dim PreviewDlg As New PrintPreviewDialog
                PreviewDlg.Document = Me
                PreviewDlg.StartPosition = FormStartPosition.CenterScreen
                PreviewDlg.WindowState = FormWindowState.Maximized ' this shows the preview maximized
                PreviewDlg.ShowDialog()
                PreviewDlg.Dispose()
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
        End Sub

        Public Property Text() As String
            Get
                Return strText
            End Get
            Set(ByVal Value As String)
                If Value Is Nothing Then Value = "."
                strText = Value
            End Set
        End Property


        Protected Overrides Sub OnBeginPrint(ByVal ev As System.Drawing.Printing.PrintEventArgs)
            ' The Font setter accepts Nothing, so a fallback font is created before any page is
            ' laid out.
            If fntPrintFont Is Nothing Then
                fntPrintFont = New Font("Times New Roman", 12)
            End If
            MyBase.OnBeginPrint(ev)
        End Sub


        Public Property Font() As System.Drawing.Font
            Get
                Return fntPrintFont
            End Get
            Set(ByVal Value As System.Drawing.Font)
                fntPrintFont = Value
            End Set
        End Property


        Protected Overrides Sub OnPrintPage(ByVal ev As PrintPageEventArgs)
            ' A Static local keeps its value between calls on the same instance. It is the number
            ' of characters already printed, that is, where the next page starts.
            Static PrintedChars As Integer
            ' The base call raises PrintPage first, so any text a handler supplies through
            ' SOPrintArguments is in place before this page is measured.
            MyBase.OnPrintPage(ev)

            If strText IsNot Nothing Then
                Dim LinesPrinted As Integer
                Dim ActuallyPrintedChars As Integer
                Dim pSettings As PageSettings

                Dim lMaxCharsInsideMargins As Integer
                Dim lMaxLinesInsideMargins As Integer
                Dim lMaxPrintableHeight As Integer

                Dim x As Integer
                Dim y As Integer

                'Get page settings
                pSettings = DefaultPageSettings

                ' PaperSize and Margins share units. For example, a 850 by 1100 page with 100 on
                ' every margin leaves 650 wide by 900 high.
                lMaxPrintableHeight = pSettings.PaperSize.Height - pSettings.Margins.Top - pSettings.Margins.Bottom
                '/*************************************************
                '* Calculate paper size
                '*************************************************/
                lMaxCharsInsideMargins = pSettings.PaperSize.Width - pSettings.Margins.Left - pSettings.Margins.Right

                '/*************************************************
                '* Save margins' offset position
                '*************************************************/
                x = pSettings.Margins.Left
                y = pSettings.Margins.Top

                pSettings = Nothing

                '/*************************************************
                '* Invert data if page date is inverted 
                '*************************************************/
                If DefaultPageSettings.Landscape Then
                    ' PaperSize reports portrait dimensions even in landscape, so the two extents
                    ' are swapped; the example becomes 900 wide by 650 high.
                    Dim SizeHolder As Integer = lMaxPrintableHeight
                    lMaxPrintableHeight = lMaxCharsInsideMargins
                    lMaxCharsInsideMargins = SizeHolder
                End If

                lMaxLinesInsideMargins = CInt(lMaxPrintableHeight / Font.Height)

                Dim r As New RectangleF(x, y, lMaxCharsInsideMargins, lMaxPrintableHeight)

                ' LineLimit drops a last line that would only partly fit, leaving it for the next
                ' page, so the count from MeasureString matches what DrawString shows.
                Dim strfmt As New StringFormat(StringFormatFlags.LineLimit)

                If strText.IndexOf(ControlChars.Tab) > -1 Then
                    ' Tabs become ten spaces in strText itself before measuring, so the character
                    ' offsets and Length used below refer to the expanded text.
                    strText = strText.Replace(ControlChars.Tab, " ".PadRight(10))
                End If

                ' Measuring with the same size, font and format reports how many characters fit on
                ' this page. Mid is one-based, so PrintedChars + 1 starts right after the last
                ' printed character: with 5000 characters and 1800 fitting on page one, page two
                ' starts at 1801.
                ev.Graphics.MeasureString(Mid(strText, PrintedChars + 1), Font, New SizeF(lMaxCharsInsideMargins, lMaxPrintableHeight), strfmt, ActuallyPrintedChars, LinesPrinted)

                ev.Graphics.DrawString(Mid(strText, PrintedChars + 1), Font, Brushes.Black, r, strfmt)

                PrintedChars += ActuallyPrintedChars
                ' When the offset reaches the end, no further page is requested and the counter
                ' returns to 0, so the next job starts from the beginning of the text.
                If PrintedChars < strText.Length Then
                    ev.HasMorePages = True
                Else
                    ev.HasMorePages = False
                    PrintedChars = 0
                End If
            End If
        End Sub

#End Region

        ''' <summary>
        ''' Shadows the framework delegate name within this class, which is what lets the PrintPage
        ''' event carry SOPrintArguments.
        ''' </summary>
        Public Shadows Delegate Sub PrintPageEventHandler(ByVal sender As Object, ByVal e As Arguments.SOPrintArguments)

        Private Sub SOPrint_PrintPage(ByVal sender As Object, ByVal e As PrintPageEventArgs) Handles MyBase.PrintPage
            Dim ne As New Arguments.SOPrintArguments(e, Mode)
            RaiseEvent PrintPage(sender, ne)
            ' Comparing a string with Nothing treats Nothing as "", so a handler that leaves Text
            ' empty or Nothing keeps the current text.
            If ne.Text <> Nothing Then Text = ne.Text
        End Sub

    End Class
End Namespace
