// Stand-in for Mono's browser engine, which Debian does not ship: a plain engine, not a renderer.
// Mono's WebBrowser control loads it as assembly mono-webkit with MONO_BROWSER_ENGINE=webkit.
// Go fetches the page with WebClient (http_proxy applies) and prints its text, its only rendering.
using System;
using System.IO;
using System.Net;
using System.Text;
using Mono.WebBrowser;
using Mono.WebBrowser.DOM;

namespace Mono.WebKit
{
#pragma warning disable 67
    /// <summary>
    /// Go raises LoadStarted, reads the response in 1024-byte chunks and raises ProgressChanged
    /// after each with the bytes read so far and Content-Length, or 0 when that header is absent or
    /// unparsable; then LoadCommited, the printed UTF-8 text and a ProgressChanged of -1 follow. A
    /// failed fetch prints its message and still reaches LoadFinished. Reload repeats the last Go;
    /// the other members return fixed values or do nothing.
    /// </summary>
    public class WebBrowser : IWebBrowser, INavigation
    {
        string last;

        public event LoadStartedEventHandler LoadStarted;
        public event LoadCommitedEventHandler LoadCommited;
        public event Mono.WebBrowser.ProgressChangedEventHandler ProgressChanged;
        public event LoadFinishedEventHandler LoadFinished;

        public void Go(string url)
        {
            last = url;
            LoadStarted?.Invoke(this, new LoadStartedEventArgs(url, null));
            string text;
            int length = 0;
            try
            {
                using (var client = new WebClient())
                using (var stream = client.OpenRead(url))
                {
                    int.TryParse(client.ResponseHeaders["Content-Length"], out length);
                    var page = new MemoryStream();
                    var chunk = new byte[1024];
                    for (int n; (n = stream.Read(chunk, 0, chunk.Length)) > 0;)
                    {
                        page.Write(chunk, 0, n);
                        ProgressChanged?.Invoke(this, new Mono.WebBrowser.ProgressChangedEventArgs((int)page.Length, length));
                    }
                    text = Encoding.UTF8.GetString(page.ToArray());
                }
                LoadCommited?.Invoke(this, new LoadCommitedEventArgs(url));
                Console.WriteLine(text);
                ProgressChanged?.Invoke(this, new Mono.WebBrowser.ProgressChangedEventArgs(-1, length));
            }
            catch (System.Exception ex)
            {
                Console.WriteLine(ex.Message);
            }
            LoadFinished?.Invoke(this, new LoadFinishedEventArgs(url));
        }

        public void Go(string url, LoadFlags flags) { Go(url); }
        public void Reload() { if (last != null) Go(last); }
        public void Reload(ReloadOption option) { Reload(); }
        public bool Load(IntPtr handle, int width, int height) { return true; }
        public INavigation Navigation { get { return this; } }

        public bool CanGoBack { get { return false; } }
        public bool CanGoForward { get { return false; } }
        public bool Back() { return false; }
        public bool Forward() { return false; }
        public void Home() { }
        public void Stop() { }
        public void Go(int index) { }
        public void Go(int index, bool relative) { }
        public int HistoryCount { get { return 0; } }

        public void Shutdown() { }
        public void FocusIn(FocusOption focus) { }
        public void FocusOut() { }
        public void Activate() { }
        public void Deactivate() { }
        public void Resize(int width, int height) { }
        public void Render(byte[] data) { }
        public void Render(string html) { }
        public void Render(string html, string uri, string contentType) { }
        public void ExecuteScript(string script) { }
        public bool Initialized { get { return false; } }
        public IWindow Window { get { return null; } }
        public IDocument Document { get { return null; } }
        public bool Offline { get { return false; } set { } }

        public event NodeEventHandler KeyDown, KeyPress, KeyUp, MouseClick, MouseDoubleClick,
            MouseDown, MouseEnter, MouseLeave, MouseMove, MouseUp;
        public event EventHandler Focus;
        public event CreateNewWindowEventHandler CreateNewWindow;
        public event AlertEventHandler Alert;
        public event StatusChangedEventHandler StatusChanged;
        public event SecurityChangedEventHandler SecurityChanged;
        public event ContextMenuEventHandler ContextMenuShown;
        public event NavigationRequestedEventHandler NavigationRequested;
    }
}
