// Stand-in for the FenneVo ActiveX browser control with its ActiveX wrapper
// (AxObdeRio.AxFenneVoControl): neither COM nor ActiveX exists here. It is a plain Windows Forms
// control over the mshtml stand-in's document: it loads documents, prints their text, paints it,
// and raises the document events the HTML editor handles from its own mouse, key and focus events.
using System;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Printing;
using System.Windows.Forms;

namespace AxObdeRio
{
    public class AxFenneVoControl : Control, ISupportInitialize
    {
        private readonly Browser browser;
        private mshtml.HTMLDocumentClass document;
        private Point? dragOrigin;

        public AxFenneVoControl()
        {
            browser = new Browser(this);
            BackColor = SystemColors.Window;
            SetStyle(ControlStyles.Selectable | ControlStyles.ResizeRedraw, true);
        }

        /// <summary>
        /// OcxState is only stored and nothing here reads it, unlike AxHost, which uses this saved
        /// state to configure the ActiveX control.
        /// </summary>
        public AxHost.State OcxState { get; set; }

        /// <summary>
        /// BeginInit and EndInit are both empty, whereas AxHost creates the ActiveX control when
        /// initialization ends; this control is ready as soon as it is constructed.
        /// </summary>
        public void BeginInit()
        {
        }

        public void EndInit()
        {
        }

        /// <summary>The current document, an mshtml.HTMLDocumentClass; Nothing before the first.</summary>
        public object WebDocument
        {
            get { return document; }
        }

        public ObdeRio.FenneVoBrowser WebBrowser
        {
            get { return browser; }
        }

        /// <summary>Starts the session with a blank document.</summary>
        public void SessionStart()
        {
            browser.NavigateBlank();
        }

        public event __FenneVoControl_OnWebBrowserDocumentCompleteEventHandler OnWebBrowserDocumentComplete;
        public event __FenneVoControl_OnDocumentClickEventHandler OnDocumentClick;
        public event __FenneVoControl_OnDocumentContextMenuEventHandler OnDocumentContextMenu;
        public event __FenneVoControl_OnDocumentDragStartEventHandler OnDocumentDragStart;
        public event EventHandler OnDocumentMouseDown;
        public event EventHandler OnDocumentMouseUp;
        public event EventHandler OnDocumentMousemove;
        public event EventHandler OnDocumentKeyDown;
        public event EventHandler OnDocumentKeyUp;
        public event EventHandler OnDocumentFocusIn;
        public event EventHandler OnDocumentFocusout;
        public event EventHandler OnDocumentselectionchange;
        public event EventHandler OnDocumentAfterUpdate;
        public event EventHandler OnDocumentDatasetChanged;
        public event EventHandler OnDocumentPropertyChange;
        public event EventHandler OnDocumentCellChange;

        /// <summary>Loads a new document and announces it.</summary>
        internal void Load(string url)
        {
            if (document != null)
            {
                document.BodyChanged -= BodyChanged;
                document.SelectionChanged -= SelectionChanged;
            }
            document = mshtml.HTMLDocumentClass.Load(url);
            document.BodyChanged += BodyChanged;
            document.SelectionChanged += SelectionChanged;
            Invalidate();
            OnWebBrowserDocumentComplete?.Invoke(this, new __FenneVoControl_OnWebBrowserDocumentCompleteEvent(url));
        }

        private void BodyChanged(object sender, EventArgs e)
        {
            Invalidate();
            OnDocumentAfterUpdate?.Invoke(this, EventArgs.Empty);
        }

        private void SelectionChanged(object sender, EventArgs e)
        {
            OnDocumentselectionchange?.Invoke(this, EventArgs.Empty);
        }

        /// <summary>Prints the document's text on the default printer, or previews it.</summary>
        internal void Print(bool preview)
        {
            string text = document == null ? "" : document.body.innerText;
            int printed = 0;
            var job = new PrintDocument { DocumentName = document == null ? "" : document.title };
            job.PrintPage += (s, e) =>
            {
                int chars, lines;
                string rest = text.Substring(printed);
                e.Graphics.MeasureString(rest, Font, e.MarginBounds.Size, StringFormat.GenericDefault, out chars, out lines);
                e.Graphics.DrawString(rest, Font, Brushes.Black, e.MarginBounds, StringFormat.GenericDefault);
                printed += chars;
                e.HasMorePages = chars > 0 && printed < text.Length;
                if (!e.HasMorePages) printed = 0;
            };
            if (!preview)
            {
                job.Print();
                return;
            }
            using (var dialog = new PrintPreviewDialog { Document = job })
            {
                dialog.ShowDialog(FindForm());
            }
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            if (document != null)
                TextRenderer.DrawText(e.Graphics, document.body.innerText, Font, ClientRectangle, ForeColor, TextFormatFlags.WordBreak | TextFormatFlags.NoPrefix);
        }

        protected override void OnMouseDown(MouseEventArgs e)
        {
            base.OnMouseDown(e);
            Focus();
            dragOrigin = e.Button == MouseButtons.Left ? e.Location : (Point?)null;
            OnDocumentMouseDown?.Invoke(this, EventArgs.Empty);
        }

        protected override void OnMouseMove(MouseEventArgs e)
        {
            base.OnMouseMove(e);
            OnDocumentMousemove?.Invoke(this, EventArgs.Empty);
            if (dragOrigin.HasValue && (Math.Abs(e.X - dragOrigin.Value.X) > SystemInformation.DragSize.Width || Math.Abs(e.Y - dragOrigin.Value.Y) > SystemInformation.DragSize.Height))
            {
                dragOrigin = null;
                // The event object is built with false and dropped after the call, so a handler
                // that sets Cancel stops nothing here. The control behind the sink helper reads
                // Cancel back to decide whether the default action proceeds. The same holds for
                // the click and context-menu events.
                OnDocumentDragStart?.Invoke(this, new __FenneVoControl_OnDocumentDragStartEvent(false));
            }
        }

        protected override void OnMouseUp(MouseEventArgs e)
        {
            base.OnMouseUp(e);
            dragOrigin = null;
            OnDocumentMouseUp?.Invoke(this, EventArgs.Empty);
            if (e.Button == MouseButtons.Right)
                OnDocumentContextMenu?.Invoke(this, new __FenneVoControl_OnDocumentContextMenuEvent(false));
        }

        protected override void OnClick(EventArgs e)
        {
            base.OnClick(e);
            OnDocumentClick?.Invoke(this, new __FenneVoControl_OnDocumentClickEvent(false));
        }

        protected override void OnKeyDown(KeyEventArgs e)
        {
            base.OnKeyDown(e);
            OnDocumentKeyDown?.Invoke(this, EventArgs.Empty);
        }

        protected override void OnKeyUp(KeyEventArgs e)
        {
            base.OnKeyUp(e);
            OnDocumentKeyUp?.Invoke(this, EventArgs.Empty);
        }

        protected override void OnGotFocus(EventArgs e)
        {
            base.OnGotFocus(e);
            OnDocumentFocusIn?.Invoke(this, EventArgs.Empty);
        }

        protected override void OnLostFocus(EventArgs e)
        {
            base.OnLostFocus(e);
            OnDocumentFocusout?.Invoke(this, EventArgs.Empty);
        }

        /// <summary>The control's browser: navigation, printing and stop.</summary>
        private class Browser : ObdeRio.FenneVoBrowser
        {
            private readonly AxFenneVoControl control;

            public Browser(AxFenneVoControl control)
            {
                this.control = control;
            }

            public void Navigate(string URL) { control.Load(URL); }
            public void NavigateBlank() { control.Load("about:blank"); }
            public void StopBrowser() { }
            public bool IsBusy() { return false; }

            public void ExecWB(SHDocVw.OLECMDID cmdID, SHDocVw.OLECMDEXECOPT cmdexecopt)
            {
                if (cmdID == SHDocVw.OLECMDID.OLECMDID_PRINT) control.Print(false);
                else if (cmdID == SHDocVw.OLECMDID.OLECMDID_PRINTPREVIEW) control.Print(true);
            }

            public void CloseDocument() { throw new NotSupportedException(); }
            public void ForwardBrowser() { throw new NotSupportedException(); }
            public void BackBrowser() { throw new NotSupportedException(); }
            public void HomeBrowser() { throw new NotSupportedException(); }
            public void RefreshBrowser() { throw new NotSupportedException(); }
            public void WriteIn(string TextString) { throw new NotSupportedException(); }
        }
    }
}
