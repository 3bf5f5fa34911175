// Stand-in for mshtml, Microsoft's HTML document model (Windows only), with the members that the
// HTML editor and ObdeRio call. There is no layout and no script: the document holds its body as an
// HTML string, a text range is a span of that string, and execCommand records every command and
// changes the body only where that is plain text surgery on the selection.
using System;
using System.Collections.Generic;
using System.IO;
using System.Net;
using System.Text;
using System.Text.RegularExpressions;

namespace mshtml
{
    public interface DispHTMLDocument
    {
    }

    public interface IHTMLElement
    {
        string outerHTML { get; }
        IHTMLElement parentElement { get; }
    }

    public interface IHTMLFontElement
    {
        string face { get; set; }
        object size { get; set; }
    }

    public interface IHTMLTxtRange
    {
        string text { get; set; }
        bool findText(string String, int count = 0, int Flags = 0);
        void select();
        void scrollIntoView(bool fStart = true);
        void pasteHTML(string html);
    }

    public interface IHTMLSelectionObject
    {
        object createRange();
    }

    public interface IHTMLEventObj
    {
        int x { get; }
        int y { get; }
    }

    public interface IHTMLWindow2
    {
        IHTMLEventObj @event { get; }
    }

    public class HTMLDocumentClass : DispHTMLDocument
    {
        /// <summary>Every execCommand call, in order, with its value.</summary>
        public readonly List<KeyValuePair<string, object>> ExecutedCommands = new List<KeyValuePair<string, object>>();

        /// <summary>Raised when the body's HTML changes, and when the selection changes.</summary>
        public event EventHandler BodyChanged;
        public event EventHandler SelectionChanged;

        internal int SelectionStart = -1, SelectionEnd = -1;
        int changes;

        public HTMLDocumentClass(string html)
        {
            Match t = Regex.Match(html, "<title[^>]*>(.*?)</title>", RegexOptions.IgnoreCase | RegexOptions.Singleline);
            title = t.Success ? WebUtility.HtmlDecode(t.Groups[1].Value) : "";
            Match b = Regex.Match(html, "<body[^>]*>(.*)</body>", RegexOptions.IgnoreCase | RegexOptions.Singleline);
            body = new HTMLBodyClass(this, b.Success ? b.Groups[1].Value : Regex.Replace(html, "<head.*?</head>|</?html[^>]*>|<!DOCTYPE[^>]*>", "", RegexOptions.IgnoreCase | RegexOptions.Singleline));
        }

        /// <summary>A file path, a file URL or about:blank; a file that cannot be read gives an error page.</summary>
        public static HTMLDocumentClass Load(string url)
        {
            if (string.IsNullOrEmpty(url) || url.StartsWith("about:", StringComparison.OrdinalIgnoreCase))
                return new HTMLDocumentClass("");
            string path = url.StartsWith("file:", StringComparison.OrdinalIgnoreCase) ? new Uri(url).LocalPath : url;
            try
            {
                return new HTMLDocumentClass(File.ReadAllText(path));
            }
            catch (Exception e) when (e is IOException || e is UnauthorizedAccessException)
            {
                return new HTMLDocumentClass("<html><head><title>Cannot display the page</title></head><body><h1>This page cannot be displayed</h1><p>" + WebUtility.HtmlEncode(url) + "</p></body></html>");
            }
        }

        public string title { get; set; }
        public HTMLBodyClass body { get; private set; }
        public IHTMLSelectionObject selection { get { return new Selection(this); } }
        public IHTMLWindow2 parentWindow { get { return new Window(); } }

        /// <summary>
        /// Always gives the body whatever the point, unlike mshtml, which gives the element found
        /// at that point.
        /// </summary>
        public IHTMLElement elementFromPoint(int x, int y)
        {
            return body;
        }

        /// <summary>
        /// showUI is ignored and the result is always true. Only the six commands in the switch can
        /// change the body or the selection; any other command is only recorded, whereas mshtml
        /// carries out each command it supports.
        /// </summary>
        public bool execCommand(string cmdID, bool showUI = false, object value = null)
        {
            ExecutedCommands.Add(new KeyValuePair<string, object>(cmdID, value));
            int start = SelectionStart < 0 ? body.Html.Length : SelectionStart;
            int end = SelectionStart < 0 ? start : SelectionEnd;
            string selected = body.Html.Substring(start, end - start);
            switch (cmdID.ToLowerInvariant())
            {
                case "bold": Wrap(start, selected, "B"); break;
                case "italic": Wrap(start, selected, "I"); break;
                case "underline": Wrap(start, selected, "U"); break;
                case "delete":
                    if (selected.Length > 0) { Replace(start, end, ""); changes++; }
                    break;
                case "inserthorizontalrule": Replace(start, end, "<HR>"); changes++; break;
                case "selectall": Select(0, body.Html.Length); break;
            }
            return true;
        }

        void Wrap(int start, string selected, string tag)
        {
            if (selected.Length == 0) return;
            Replace(start, start + selected.Length, "<" + tag + ">" + selected + "</" + tag + ">");
            Select(start + tag.Length + 2, start + tag.Length + 2 + selected.Length);
            changes++;
        }

        /// <summary>
        /// Only copy, cut, delete and undo can be true here and every other command gives false,
        /// unlike mshtml, which reports each command's own state.
        /// </summary>
        public bool queryCommandEnabled(string cmdID)
        {
            switch (cmdID.ToLowerInvariant())
            {
                case "copy":
                case "cut":
                case "delete": return SelectionEnd > SelectionStart;
                case "undo": return changes > 0;
                default: return false;
            }
        }

        internal void Select(int start, int end)
        {
            SelectionStart = start;
            SelectionEnd = end;
            SelectionChanged?.Invoke(this, EventArgs.Empty);
        }

        /// <summary>Puts html in place of a span of the body; the selection ends up empty after it.</summary>
        internal void Replace(int start, int end, string html)
        {
            body.Html = body.Html.Substring(0, start) + html + body.Html.Substring(end);
            SelectionStart = SelectionEnd = -1;
            BodyChanged?.Invoke(this, EventArgs.Empty);
        }

        internal static string TextOf(string html)
        {
            return WebUtility.HtmlDecode(Regex.Replace(html, "<[^>]*>", ""));
        }

        class Selection : IHTMLSelectionObject
        {
            readonly HTMLDocumentClass document;
            public Selection(HTMLDocumentClass document) { this.document = document; }

            /// <summary>The selected range, or an empty one at the end of the body.</summary>
            public object createRange()
            {
                int end = document.body.Html.Length;
                return document.SelectionStart < 0
                    ? new TextRange(document, end, end)
                    : new TextRange(document, document.SelectionStart, document.SelectionEnd);
            }
        }

        class Window : IHTMLWindow2
        {
            /// <summary>
            /// Always null in this stub, unlike mshtml, where the event property gives the current
            /// event object while an event is being handled.
            /// </summary>
            public IHTMLEventObj @event { get { return null; } }
        }
    }

    public class HTMLBodyClass : IHTMLElement
    {
        readonly HTMLDocumentClass document;
        internal string Html;

        internal HTMLBodyClass(HTMLDocumentClass document, string html)
        {
            this.document = document;
            Html = html;
        }

        public string contentEditable { get; set; } = "inherit";

        public string innerHTML
        {
            get { return Html; }
            set { document.Replace(0, Html.Length, value ?? ""); }
        }

        public string innerText
        {
            get { return HTMLDocumentClass.TextOf(Html); }
            set { innerHTML = WebUtility.HtmlEncode(value ?? ""); }
        }

        public string outerHTML
        {
            get { return (contentEditable == "inherit" ? "<body>" : "<body contenteditable=\"" + contentEditable + "\">") + Html + "</body>"; }
        }

        /// <summary>The html element, whose outerHTML holds the head with the title and the body.</summary>
        public IHTMLElement parentElement
        {
            get { return new HtmlElement(this, document); }
        }

        public object createTextRange()
        {
            return new TextRange(document, 0, Html.Length);
        }

        public void insertAdjacentHTML(string where, string html)
        {
            if (where.Equals("afterBegin", StringComparison.OrdinalIgnoreCase))
                document.Replace(0, 0, html);
            else
                document.Replace(Html.Length, Html.Length, html);
        }

        public void insertAdjacentText(string where, string text)
        {
            insertAdjacentHTML(where, WebUtility.HtmlEncode(text));
        }

        class HtmlElement : IHTMLElement
        {
            readonly HTMLBodyClass body;
            readonly HTMLDocumentClass document;
            public HtmlElement(HTMLBodyClass body, HTMLDocumentClass document) { this.body = body; this.document = document; }
            public string outerHTML
            {
                get { return "<html><head><title>" + WebUtility.HtmlEncode(document.title) + "</title></head>" + body.outerHTML + "</html>"; }
            }
            public IHTMLElement parentElement { get { return null; } }
        }
    }

    /// <summary>A span [start, end) of the body's HTML.</summary>
    class TextRange : IHTMLTxtRange
    {
        readonly HTMLDocumentClass document;
        int start, end;

        public TextRange(HTMLDocumentClass document, int start, int end)
        {
            this.document = document;
            this.start = start;
            this.end = end;
        }

        public string text
        {
            get { return HTMLDocumentClass.TextOf(document.body.Html.Substring(start, end - start)); }
            set { pasteHTML(WebUtility.HtmlEncode(value ?? "")); }
        }

        /// <summary>
        /// Finds the next occurrence within the range, outside tags; flag 2 asks for a whole word,
        /// flag 4 for matching case. The range then covers the occurrence.
        /// </summary>
        public bool findText(string String, int count = 0, int Flags = 0)
        {
            string html = document.body.Html;
            var visible = new StringBuilder();
            var positions = new List<int>();
            bool inTag = false;
            for (int i = 0; i < end; i++)
            {
                if (html[i] == '<') inTag = true;
                else if (html[i] == '>') inTag = false;
                else if (!inTag && i >= start) { visible.Append(html[i]); positions.Add(i); }
            }
            string pattern = Regex.Escape(String);
            if ((Flags & 2) != 0) pattern = @"(?<![\w])" + pattern + @"(?![\w])";
            Match m = Regex.Match(visible.ToString(), pattern, (Flags & 4) != 0 ? RegexOptions.None : RegexOptions.IgnoreCase);
            if (!m.Success || m.Length == 0) return false;
            start = positions[m.Index];
            end = positions[m.Index + m.Length - 1] + 1;
            return true;
        }

        public void select()
        {
            document.Select(start, end);
        }

        /// <summary>
        /// An empty body, so nothing scrolls, unlike mshtml, which scrolls the range into view.
        /// </summary>
        public void scrollIntoView(bool fStart = true)
        {
        }

        public void pasteHTML(string html)
        {
            document.Replace(start, end, html ?? "");
            start = end = start + (html ?? "").Length;
        }
    }
}
