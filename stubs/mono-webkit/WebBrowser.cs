// Stand-in browser engine for Mono's WebBrowser control, which Debian's Mono ships without one.
// Mono loads it when MONO_BROWSER_ENGINE=webkit and this folder's output is on MONO_PATH. Go fetches
// the page with HttpWebRequest, parses it with HtmlAgilityPack and raises the load events back on
// the navigating thread. It renders nothing and runs no script; what nothing calls throws.
using System;
using System.Collections;
using System.IO;
using System.Net;
using System.Threading;
using Exception = System.Exception;
using HtmlAgilityPack;
using Mono.WebBrowser;
using Mono.WebBrowser.DOM;

namespace Mono.WebKit {
#pragma warning disable 67 // events that this engine never raises
    public class WebBrowser : IWebBrowser, INavigation {
        static Exception Unsupported() => new NotSupportedException();

        int generation; // bumped by Go, Stop and Shutdown, so a late fetch is dropped
        string url;
        Document document;

        /// <summary>
        /// Ignores the window handle and size and makes no view. Mono's engines embed their browser
        /// view in that handle, while this one only marks itself loaded.
        /// </summary>
        public bool Load(IntPtr handle, int width, int height) => Initialized = true;
        public bool Initialized { get; private set; }
        public IDocument Document => document;
        public INavigation Navigation => this;
        public void Shutdown() => Interlocked.Increment(ref generation);
        /// <summary>
        /// Cancels nothing: a fetch already running finishes on its pool thread, and only its
        /// result is dropped. A browser engine stops the load itself.
        /// </summary>
        public void Stop() => Interlocked.Increment(ref generation);
        public void Resize(int width, int height) { }
        public void FocusIn(FocusOption focus) { }
        public void FocusOut() { }
        public void Activate() { }
        public void Deactivate() { }

        public void Go(string address) {
            int mine = Interlocked.Increment(ref generation);
            var caller = SynchronizationContext.Current ?? new SynchronizationContext();
            url = address;
            LoadStarted?.Invoke(this, new LoadStartedEventArgs(address, ""));
            StatusChanged?.Invoke(this, new StatusChangedEventArgs("Loading " + address, 0));
            ThreadPool.QueueUserWorkItem(_ => {
                var html = new HtmlDocument();
                string status = "Done";
                try {
                    using (var response = WebRequest.Create(address).GetResponse())
                    using (var reader = new StreamReader(response.GetResponseStream()))
                        html.Load(reader);
                } catch (Exception ex) {
                    status = ex.Message;
                }
                caller.Post(__ => {
                    if (mine != generation) return;
                    document = new Document(html, address);
                    LoadCommited?.Invoke(this, new LoadCommitedEventArgs(address));
                    StatusChanged?.Invoke(this, new StatusChangedEventArgs(status, 0));
                    LoadFinished?.Invoke(this, new LoadFinishedEventArgs(address));
                }, null);
            });
        }

        public void Reload() { if (url != null) Go(url); }
        public void Reload(ReloadOption option) => Reload();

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

        public IWindow Window => throw Unsupported();
        public bool Offline { get => throw Unsupported(); set => throw Unsupported(); }
        public void Render(byte[] data) => throw Unsupported();
        public void Render(string html) => throw Unsupported();
        public void Render(string html, string uri, string contentType) => throw Unsupported();
        public void ExecuteScript(string script) => throw Unsupported();
        public bool Back() => throw Unsupported();
        public bool Forward() => throw Unsupported();
        public void Home() => throw Unsupported();
        public void Go(int offset) => throw Unsupported();
        public void Go(int offset, bool relative) => throw Unsupported();
        public void Go(string address, LoadFlags flags) => throw Unsupported();
        public bool CanGoBack => throw Unsupported();
        public bool CanGoForward => throw Unsupported();
        public int HistoryCount => throw Unsupported();
    }

    /// <summary>An element of the parsed page; addresses in href resolve against the page's address.</summary>
    class Element : IElement {
        protected static Exception Unsupported() => new NotSupportedException();
        protected readonly HtmlNode node;
        protected readonly string url;

        public Element(HtmlNode node, string url) { this.node = node; this.url = url; }

        public IElementCollection GetElementsByTagName(string name) {
            var found = new Elements();
            foreach (var descendant in node.Descendants(name.ToLowerInvariant())) found.Add(new Element(descendant, url));
            return found;
        }

        /// <summary>
        /// Setting the text throws here, where a DOM element would replace its content with the
        /// given text.
        /// </summary>
        public string InnerText { get => HtmlEntity.DeEntitize(node.InnerText); set => throw Unsupported(); }

        public string GetAttribute(string name) {
            string value = HtmlEntity.DeEntitize(node.GetAttributeValue(name, ""));
            // An href comes back resolved to an absolute address against the page's address, where
            // DOM getAttribute gives the value as written in the page.
            return name.ToLowerInvariant() == "href" && value != "" ? new Uri(new Uri(url), value).AbsoluteUri : value;
        }

        public IElement AppendChild(IElement child) => throw Unsupported();
        public void Blur() => throw Unsupported();
        public void Focus() => throw Unsupported();
        public bool HasAttribute(string name) => throw Unsupported();
        public void ScrollIntoView(bool alignWithTop) => throw Unsupported();
        public void SetAttribute(string name, string value) => throw Unsupported();
        public IElementCollection All => throw Unsupported();
        public IElementCollection Children => throw Unsupported();
        public int ClientWidth => throw Unsupported();
        public int ClientHeight => throw Unsupported();
        public int ScrollHeight => throw Unsupported();
        public int ScrollWidth => throw Unsupported();
        public int ScrollLeft { get => throw Unsupported(); set => throw Unsupported(); }
        public int ScrollTop { get => throw Unsupported(); set => throw Unsupported(); }
        public int OffsetHeight => throw Unsupported();
        public int OffsetWidth => throw Unsupported();
        public int OffsetLeft => throw Unsupported();
        public int OffsetTop => throw Unsupported();
        public IElement OffsetParent => throw Unsupported();
        public string InnerHTML { get => throw Unsupported(); set => throw Unsupported(); }
        public string OuterText { get => throw Unsupported(); set => throw Unsupported(); }
        public string OuterHTML { get => throw Unsupported(); set => throw Unsupported(); }
        public string Style { get => throw Unsupported(); set => throw Unsupported(); }
        public int TabIndex { get => throw Unsupported(); set => throw Unsupported(); }
        public string TagName => throw Unsupported();
        public bool Disabled { get => throw Unsupported(); set => throw Unsupported(); }
        public Stream ContentStream => throw Unsupported();

        public INode InsertBefore(INode child, INode refChild) => throw Unsupported();
        public INode ReplaceChild(INode child, INode oldChild) => throw Unsupported();
        public INode RemoveChild(INode child) => throw Unsupported();
        public INode AppendChild(INode child) => throw Unsupported();
        public void FireEvent(string name) => throw Unsupported();
        public void AttachEventHandler(string name, EventHandler handler) => throw Unsupported();
        public void DetachEventHandler(string name, EventHandler handler) => throw Unsupported();
        public void AttachEventHandler(string name, Delegate handler) => throw Unsupported();
        public void DetachEventHandler(string name, Delegate handler) => throw Unsupported();
        public IAttributeCollection Attributes => throw Unsupported();
        public INodeList ChildNodes => throw Unsupported();
        public INode FirstChild => throw Unsupported();
        public INode LastChild => throw Unsupported();
        public string LocalName => throw Unsupported();
        public INode Next => throw Unsupported();
        public IDocument Owner => throw Unsupported();
        public INode Parent => throw Unsupported();
        public INode Previous => throw Unsupported();
        public NodeType Type => throw Unsupported();
        public string Value { get => throw Unsupported(); set => throw Unsupported(); }
        public IntPtr AccessibleObject => throw Unsupported();
        public event NodeEventHandler Click, DoubleClick, KeyDown, KeyPress, KeyUp, MouseDown, MouseEnter, MouseLeave, MouseMove, MouseOver, MouseUp, OnFocus, OnBlur;
    }

    /// <summary>The parsed page; only GetElementById, GetElementsByTagName and Url are answered.</summary>
    class Document : Element, IDocument {
        public Document(HtmlDocument html, string url) : base(html.DocumentNode, url) { }

        public string Url => url;

        public IElement GetElementById(string id) {
            var found = node.OwnerDocument.GetElementbyId(id);
            return found == null ? null : new Element(found, url);
        }

        public IAttribute CreateAttribute(string name) => throw Unsupported();
        public IElement CreateElement(string tagName) => throw Unsupported();
        public IElement GetElement(int x, int y) => throw Unsupported();
        public void Write(string text) => throw Unsupported();
        public string InvokeScript(string script) => throw Unsupported();
        public IElement Active => throw Unsupported();
        public string ActiveLinkColor { get => throw Unsupported(); set => throw Unsupported(); }
        public IElementCollection Anchors => throw Unsupported();
        public IElementCollection Applets => throw Unsupported();
        public string Background { get => throw Unsupported(); set => throw Unsupported(); }
        public string BackColor { get => throw Unsupported(); set => throw Unsupported(); }
        public IElement Body => throw Unsupported();
        public string Charset { get => throw Unsupported(); set => throw Unsupported(); }
        public string Cookie { get => throw Unsupported(); set => throw Unsupported(); }
        public IElement DocumentElement => throw Unsupported();
        public IDocumentType DocType => throw Unsupported();
        public string Domain => throw Unsupported();
        public string ForeColor { get => throw Unsupported(); set => throw Unsupported(); }
        public IElementCollection Forms => throw Unsupported();
        public IElementCollection Images => throw Unsupported();
        public IDOMImplementation Implementation => throw Unsupported();
        public string LinkColor { get => throw Unsupported(); set => throw Unsupported(); }
        public IElementCollection Links => throw Unsupported();
        public IStylesheetList Stylesheets => throw Unsupported();
        public string Title { get => throw Unsupported(); set => throw Unsupported(); }
        public string VisitedLinkColor { get => throw Unsupported(); set => throw Unsupported(); }
        public IWindow Window => throw Unsupported();
        public event EventHandler LoadStopped;
    }

    /// <summary>Elements in document order; Mono copies them out through the enumerator.</summary>
    class Elements : ArrayList, IElementCollection {
        IElement IElementCollection.this[int index] { get => (IElement)this[index]; set => throw new NotSupportedException(); }
        INode INodeList.this[int index] { get => (INode)this[index]; set => throw new NotSupportedException(); }
    }
}
