// Stand-in for Mono's WebKit browser engine written for this project: Mono.WebBrowser's Manager loads this assembly (mono-webkit) and makes a Mono.WebKit.WebBrowser when MONO_BROWSER_ENGINE is webkit. It fetches a page with WebClient, or takes the HTML that WinForms' WebBrowser hands it, shows the page's text in a text box and raises the load events from which the control raises DocumentCompleted.
using System;
using System.Net;
using System.Text;
using System.Text.RegularExpressions;
using System.Threading;
using System.Windows.Forms;
using Mono.WebBrowser;
using Mono.WebBrowser.DOM;

namespace Mono.WebKit
{
    /// <summary>
    /// The engine behind one System.Windows.Forms.WebBrowser, and its Navigation. A page loads after
    /// the caller has returned, on the control's thread: LoadStarted, then, once the page is had,
    /// LoadCommited, ProgressChanged and LoadFinished. No scripts, no history.
    /// </summary>
    public class WebBrowser : IWebBrowser, INavigation
    {
        readonly TextBox view = new TextBox { Multiline = true, ReadOnly = true, ScrollBars = ScrollBars.Both };
        Control owner;
        Document page;

        public WebBrowser()
        {
            page = new Document(this, "about:blank", "", "text/html");
        }

        /// <summary>Puts the text box on the control whose window WinForms hands in.</summary>
        public bool Load(IntPtr handle, int width, int height)
        {
            owner = Control.FromHandle(handle);
            if (owner == null) return false;
            owner.Controls.Add(view);
            Resize(width, height);
            return true;
        }

        public void Resize(int width, int height)
        {
            view.Size = new System.Drawing.Size(width, height);
        }

        public void Shutdown()
        {
            owner = null;
        }

        // The text box gets focus and shows with its control.
        public void FocusIn(FocusOption focus) { }
        public void FocusOut() { }
        public void Activate() { }
        public void Deactivate() { }

        public void Render(byte[] data)
        {
            Render(Encoding.UTF8.GetString(data));
        }

        public void Render(string html)
        {
            Render(html, "about:blank", "text/html");
        }

        /// <summary>Shows content handed in as a page loaded from uri (WebBrowser.DocumentText sets it through the html element's OuterHTML).</summary>
        public void Render(string html, string uri, string contentType)
        {
            Start(uri, () => new Document(this, uri, html, contentType));
        }

        /// <summary>Loads url with a GET: Mono's WebBrowser.Navigate hands on only the URL, never post data or headers.</summary>
        public void Go(string url)
        {
            Start(url, () => Fetch(url));
        }

        public void Go(string url, LoadFlags flags) { Go(url); }
        public void Reload() { Go(page.Url); }
        public void Reload(ReloadOption option) { Go(page.Url); }
        /// <summary>A load under way still ends: nothing to stop.</summary>
        public void Stop() { }
        public bool Back() { return false; }
        public bool Forward() { return false; }
        public bool CanGoBack { get { return false; } }
        public bool CanGoForward { get { return false; } }
        public int HistoryCount { get { return 0; } }
        public void Go(int index) { throw new NotSupportedException(); }
        public void Go(int index, bool relative) { throw new NotSupportedException(); }
        public void Home() { throw new NotSupportedException(); }
        public void ExecuteScript(string script) { throw new NotSupportedException(); }

        public bool Initialized { get { return owner != null; } }
        public IDocument Document { get { return page; } }
        public INavigation Navigation { get { return this; } }
        public IWindow Window { get { return null; } }
        public bool Offline { get; set; }

        /// <summary>Raises LoadStarted; then makes the page on a pool thread and, on the control's thread, shows it and raises the events of a finished load.</summary>
        void Start(string url, Func<Document> make)
        {
            var e = new LoadStartedEventArgs(url, "");
            if (LoadStarted != null) LoadStarted(this, e);
            Control target = owner;
            if (e.Cancel || target == null) return;
            ThreadPool.QueueUserWorkItem(state =>
            {
                Document made = make();
                try
                {
                    target.BeginInvoke(new Action(() => Finish(made)));
                }
                catch (InvalidOperationException)
                {
                    // The control is gone: nobody waits for the page.
                }
            });
        }

        void Finish(Document made)
        {
            if (owner == null) return;
            page = made;
            view.Text = Regex.Replace(page.DocumentElement.InnerText, "\r?\n", "\r\n");
            if (LoadCommited != null) LoadCommited(this, new LoadCommitedEventArgs(made.Url));
            if (ProgressChanged != null) ProgressChanged(this, new ProgressChangedEventArgs(1, 1));
            if (LoadFinished != null) LoadFinished(this, new LoadFinishedEventArgs(made.Url));
        }

        /// <summary>The page at url, in the charset its Content-Type names (else UTF-8); one that cannot be had says why, as a browser shows it.</summary>
        Document Fetch(string url)
        {
            if (url.StartsWith("about:", StringComparison.OrdinalIgnoreCase)) return new Document(this, url, "", "text/html");
            try
            {
                using (var wc = new WebClient())
                {
                    byte[] body = wc.DownloadData(url);
                    string contentType = wc.ResponseHeaders["Content-Type"] ?? "text/html";
                    Match charset = Regex.Match(contentType, "charset=\"?([\\w-]+)", RegexOptions.IgnoreCase);
                    Encoding enc = charset.Success ? Encoding.GetEncoding(charset.Groups[1].Value) : Encoding.UTF8;
                    return new Document(this, url, enc.GetString(body), contentType);
                }
            }
            catch (WebException ex)
            {
                return new Document(this, url, url + "\n" + ex.Message, "text/plain");
            }
        }

        public event LoadStartedEventHandler LoadStarted;
        public event LoadCommitedEventHandler LoadCommited;
        public event ProgressChangedEventHandler ProgressChanged;
        public event LoadFinishedEventHandler LoadFinished;

        // Raised by nothing here: no scripts, no windows opened by a page, no pointer or key events in it, no security or status reports.
        public event AlertEventHandler Alert { add { } remove { } }
        public event ContextMenuEventHandler ContextMenuShown { add { } remove { } }
        public event CreateNewWindowEventHandler CreateNewWindow { add { } remove { } }
        public event EventHandler Focus { add { } remove { } }
        public event NodeEventHandler KeyDown { add { } remove { } }
        public event NodeEventHandler KeyPress { add { } remove { } }
        public event NodeEventHandler KeyUp { add { } remove { } }
        public event NodeEventHandler MouseClick { add { } remove { } }
        public event NodeEventHandler MouseDoubleClick { add { } remove { } }
        public event NodeEventHandler MouseDown { add { } remove { } }
        public event NodeEventHandler MouseEnter { add { } remove { } }
        public event NodeEventHandler MouseLeave { add { } remove { } }
        public event NodeEventHandler MouseMove { add { } remove { } }
        public event NodeEventHandler MouseUp { add { } remove { } }
        public event NavigationRequestedEventHandler NavigationRequested { add { } remove { } }
        public event SecurityChangedEventHandler SecurityChanged { add { } remove { } }
        public event StatusChangedEventHandler StatusChanged { add { } remove { } }
    }
}
