// Stand-in for the browser engine behind System.Windows.Forms.WebBrowser (on Windows, Internet
// Explorer's renderer). Mono loads it when MONO_BROWSER_ENGINE=webkit. It reads local pages and
// shows them plainly as child controls of the WebBrowser: text, links, GET forms (text, password,
// hidden, submit and image inputs) and <meta http-equiv="refresh">. No CSS, scripts, images or
// history.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.IO;
using System.Net;
using System.Text;
using System.Text.RegularExpressions;
using System.Windows.Forms;
using Mono.WebBrowser;
using Mono.WebBrowser.DOM;

namespace Mono.WebKit
{
    /// <summary>
    /// Shows a local page as Windows Forms controls inside a FlowLayoutPanel that fills the host
    /// control. Go raises LoadStarted and lets the host's Navigating handlers cancel through the
    /// cancelled flag. Show then clears the panel, and Render turns tags and text into row panels
    /// of labels, link labels, text boxes and buttons. Clicks and Enter queue Go through
    /// BeginInvoke, and a meta refresh starts a Timer that the next Go stops. Load must run first,
    /// since it sets host and view.
    /// </summary>
    public class WebBrowser : IWebBrowser, INavigation
    {
        static readonly Color Fore = Color.FromArgb(255, 153, 0);
        Control host;
        FlowLayoutPanel view;
        Timer refresh;
        bool cancelled;

        public bool Load(IntPtr handle, int width, int height)
        {
            host = Control.FromHandle(handle);
            if (host == null) return false;
            view = new FlowLayoutPanel { Dock = DockStyle.Fill, FlowDirection = FlowDirection.TopDown, WrapContents = false, AutoScroll = true, BackColor = Color.Black, ForeColor = Fore };
            host.Controls.Add(view);
            return true;
        }

        // ---- navigation ----
        public void Go(string url) { Go(url, LoadFlags.None); }

        public void Go(string url, LoadFlags flags)
        {
            string uri = Absolute(url);
            if (refresh != null) { refresh.Stop(); refresh.Dispose(); refresh = null; }
            var control = host as System.Windows.Forms.WebBrowser;
            if (control != null) { control.Navigating -= Seen; control.Navigating += Seen; }
            cancelled = false;
            if (LoadStarted != null) LoadStarted(this, new LoadStartedEventArgs(uri, ""));
            if (cancelled) return;
            Show(uri);
            if (LoadCommited != null) LoadCommited(this, new LoadCommitedEventArgs(uri));
            if (LoadFinished != null) LoadFinished(this, new LoadFinishedEventArgs(uri));
        }

        // Added last to the control's Navigating, so it sees what the program's handlers decided.
        void Seen(object sender, WebBrowserNavigatingEventArgs e) { cancelled = e.Cancel; }

        // A local path (backslashes and all) becomes file:/// with forward slashes; its ?query is kept.
        static string Absolute(string url)
        {
            if (Regex.IsMatch(url, "^[A-Za-z][A-Za-z0-9+.-]+:")) return url;
            string query = "";
            int q = url.IndexOf('?');
            if (q >= 0) { query = url.Substring(q); url = url.Substring(0, q); }
            string path = Path.GetFullPath(url.Replace('\\', '/'));
            return "file://" + (path.StartsWith("/") ? "" : "/") + path.Replace('\\', '/') + query;
        }

        static string LocalPath(string uri)
        {
            string path = uri.Substring("file://".Length);
            int q = path.IndexOfAny(new[] { '?', '#' });
            if (q >= 0) path = path.Substring(0, q);
            return Uri.UnescapeDataString(path);
        }

        // Relative addresses are taken from the page's folder; lcars: and other schemes stay as they are.
        static string Resolve(string page, string href)
        {
            if (Regex.IsMatch(href, "^[A-Za-z][A-Za-z0-9+.-]+:") || !page.StartsWith("file://")) return href;
            string dir = Path.GetDirectoryName(LocalPath(page));
            return Absolute(href.StartsWith("/") ? href : Path.Combine(dir, href));
        }

        // ---- rendering ----
        void Show(string uri)
        {
            view.SuspendLayout();
            while (view.Controls.Count > 0) view.Controls[0].Dispose();
            if (uri.StartsWith("file://") && File.Exists(LocalPath(uri)))
                Render(uri, File.ReadAllText(LocalPath(uri)));
            view.ResumeLayout();
        }

        static string Attr(string tag, string name)
        {
            Match m = Regex.Match(tag, "\\b" + name + "\\s*=\\s*(?:\"([^\"]*)\"|'([^']*)'|([^\\s>]+))", RegexOptions.IgnoreCase);
            return m.Success ? WebUtility.HtmlDecode(m.Groups[1].Value + m.Groups[2].Value + m.Groups[3].Value) : null;
        }

        void Render(string page, string html)
        {
            FlowLayoutPanel line = null;
            string link = null, skip = null;
            List<Field> form = null;
            string action = null;
            foreach (Match t in Regex.Matches(html, "<!--.*?-->|<[^>]+>|[^<]+", RegexOptions.Singleline))
            {
                string s = t.Value;
                if (s.StartsWith("<!--")) continue;
                if (!s.StartsWith("<"))
                {
                    if (skip != null) continue;
                    string text = Regex.Replace(WebUtility.HtmlDecode(s), "[ \\t\\r\\n]+", " ").Trim(' ');
                    if (text == "") continue;
                    if (line == null) line = NewLine();
                    line.Controls.Add(link == null ? new Label { Text = text, AutoSize = true, ForeColor = Fore } : NewLink(text, link));
                    continue;
                }
                Match n = Regex.Match(s, "^<(/?)([A-Za-z0-9]+)");
                if (!n.Success) continue;
                bool close = n.Groups[1].Value == "/";
                string name = n.Groups[2].Value.ToLowerInvariant();
                if (skip != null) { if (close && name == skip) skip = null; continue; }
                switch (name)
                {
                    case "script": case "style": case "title":
                        if (!close) skip = name; break;
                    case "br": case "p": case "div": case "tr": case "li": case "table":
                    case "h1": case "h2": case "h3": case "h4": case "h5": case "h6":
                        line = null; break;
                    case "a":
                        link = close ? null : Attr(s, "href");
                        if (link != null) link = Resolve(page, link);
                        break;
                    case "meta":
                        string content = Attr(s, "content");
                        if ((Attr(s, "http-equiv") ?? "").ToLowerInvariant() == "refresh" && content != null) Refresh(page, content);
                        break;
                    case "form":
                        if (close) { form = null; break; }
                        form = new List<Field>();
                        action = Resolve(page, Attr(s, "action") ?? "");
                        break;
                    case "input":
                        if (form == null) break;
                        if (line == null) line = NewLine();
                        Input(line, form, action, s);
                        break;
                }
            }
        }

        FlowLayoutPanel NewLine()
        {
            var line = new FlowLayoutPanel { AutoSize = true, WrapContents = false, FlowDirection = FlowDirection.LeftToRight, BackColor = Color.Black };
            view.Controls.Add(line);
            return line;
        }

        LinkLabel NewLink(string text, string href)
        {
            var l = new LinkLabel { Text = text, AutoSize = true, LinkColor = Color.FromArgb(204, 153, 255), Tag = href };
            l.LinkClicked += delegate { Later(href); };
            return l;
        }

        // Clicks navigate after the click has ended, since the page's controls are replaced.
        void Later(string href) { host.BeginInvoke((MethodInvoker)delegate { Go(href); }); }

        class Field { public string Name, Value; public TextBox Box; }

        void Input(FlowLayoutPanel line, List<Field> form, string action, string tag)
        {
            string type = (Attr(tag, "type") ?? "text").ToLowerInvariant();
            string name = Attr(tag, "name"), value = Attr(tag, "value") ?? "";
            if (type == "submit" || type == "image" || type == "button")
            {
                var b = new Button { Text = value != "" ? value : (Attr(tag, "alt") ?? name ?? "Submit"), AutoSize = true, ForeColor = Color.Black, BackColor = Fore };
                string extra = name == null ? "" : type == "image" ? name + ".x=1&" + name + ".y=1" : Encode(name) + "=" + Encode(value);
                b.Click += delegate { Later(Submit(form, action, extra)); };
                line.Controls.Add(b);
                return;
            }
            if (name == null) return;
            var f = new Field { Name = name, Value = value };
            if (type != "hidden")
            {
                f.Box = new TextBox { Text = value, Width = 160, Name = name };
                if (type == "password") f.Box.PasswordChar = '*';
                f.Box.KeyDown += (s, e) => { if (e.KeyCode == Keys.Return) { e.SuppressKeyPress = true; Later(Submit(form, action, "")); } };
                line.Controls.Add(f.Box);
            }
            form.Add(f);
        }

        static string Encode(string s) { return WebUtility.UrlEncode(s); }

        static string Submit(List<Field> form, string action, string extra)
        {
            var query = new StringBuilder();
            foreach (Field f in form)
                query.Append(query.Length > 0 ? "&" : "").Append(Encode(f.Name)).Append('=').Append(Encode(f.Box != null ? f.Box.Text : f.Value));
            if (extra != "") query.Append(query.Length > 0 ? "&" : "").Append(extra);
            return action.Split('?')[0] + "?" + query;
        }

        void Refresh(string page, string content)
        {
            Match m = Regex.Match(content, "^\\s*(\\d+)\\s*(?:;\\s*url\\s*=\\s*(.*))?$", RegexOptions.IgnoreCase);
            if (!m.Success) return;
            string target = m.Groups[2].Success && m.Groups[2].Value.Trim() != "" ? Resolve(page, m.Groups[2].Value.Trim().Trim('\'', '"')) : page;
            refresh = new Timer { Interval = Math.Max(1, int.Parse(m.Groups[1].Value) * 1000) };
            refresh.Tick += delegate { Go(target); };
            refresh.Start();
        }

        // ---- the rest of the engine's surface, which the program does not use ----
        public void Shutdown() { }
        public void FocusIn(FocusOption focus) { }
        public void FocusOut() { }
        public void Activate() { }
        public void Deactivate() { }
        public void Resize(int width, int height) { }
        /// <summary>
        /// Ignores the bytes and shows nothing, whereas a real engine would display the given
        /// content.
        /// </summary>
        public void Render(byte[] data) { }
        /// <summary>
        /// Ignores the markup and leaves the panel as it is; a real engine would render this HTML.
        /// </summary>
        public void Render(string html) { }
        public void Render(string html, string uri, string contentType) { }
        /// <summary>
        /// Runs no script at all, unlike a real engine.
        /// </summary>
        public void ExecuteScript(string script) { }
        public bool Initialized { get { return host != null; } }
        /// <summary>
        /// Returns null here; a real engine exposes the page's window object.
        /// </summary>
        public IWindow Window { get { return null; } }
        /// <summary>
        /// Returns null here; a real engine exposes the loaded page's DOM.
        /// </summary>
        public IDocument Document { get { return null; } }
        public bool Offline { get; set; }
        public INavigation Navigation { get { return this; } }
        /// <summary>
        /// No history is kept, so going back or forward is never possible and Back and Forward
        /// below return false without navigating.
        /// </summary>
        public bool CanGoBack { get { return false; } }
        public bool CanGoForward { get { return false; } }
        public bool Back() { return false; }
        public bool Forward() { return false; }
        public void Home() { }
        /// <summary>
        /// Does nothing here; a real engine would load the current page again.
        /// </summary>
        public void Reload() { }
        public void Reload(ReloadOption option) { }
        public void Stop() { }
        public void Go(int offset) { }
        public void Go(int index, bool relative) { }
        public int HistoryCount { get { return 0; } }

        public event NodeEventHandler KeyDown, KeyPress, KeyUp, MouseClick, MouseDoubleClick, MouseDown, MouseEnter, MouseLeave, MouseMove, MouseUp;
        public event EventHandler Focus;
        public event CreateNewWindowEventHandler CreateNewWindow;
        public event AlertEventHandler Alert;
        public event LoadStartedEventHandler LoadStarted;
        public event LoadCommitedEventHandler LoadCommited;
        public event ProgressChangedEventHandler ProgressChanged;
        public event LoadFinishedEventHandler LoadFinished;
        public event StatusChangedEventHandler StatusChanged;
        public event SecurityChangedEventHandler SecurityChanged;
        public event ContextMenuEventHandler ContextMenuShown;
        public event NavigationRequestedEventHandler NavigationRequested;
    }
}
