// Stand-in for the WebKit engine of Mono's WebBrowser control (mono-webkit, Mono.WebKit.WebBrowser),
// which Mono.WebBrowser.Manager loads when MONO_BROWSER_ENGINE=webkit; no engine is to be had here.
// It is C#, not VB, because IWebBrowser.CreateNewWindow is an event whose delegate returns a value,
// which Visual Basic cannot declare.
// It loads pages over HTTP (GET, and POST for a form), keeps cookies, follows redirects and raises
// LoadStarted, LoadCommited and LoadFinished for every page, each redirect hop counting as one. It
// finds elements by their attributes, and the click that HtmlElement.InvokeMember sends submits the
// page's form. Members that Windows Forms does not reach stay empty.
using System;
using System.Collections;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Net;
using System.Text.RegularExpressions;
using Mono.WebBrowser;
using Mono.WebBrowser.DOM;

namespace Mono.WebKit
{
    public class WebBrowser : IWebBrowser, INavigation
    {
        readonly CookieContainer cookies = new CookieContainer ();
        Page page;

        public bool Load (IntPtr handle, int width, int height) => true;
        public bool Initialized => true;
        public IDocument Document => page;
        public INavigation Navigation => this;
        public void Go (string url) => Open (url, null);
        public void Go (string url, LoadFlags flags) => Open (url, null);
        public void ExecuteScript (string script) => page?.InvokeScript (script);

        // Loads the address, posting the form data when there is some, then each redirect it answers
        // with. A server that cannot be reached gives an error page, as a browser shows one.
        internal void Open (string url, string formData)
        {
            while (url != null) {
                LoadStarted?.Invoke (this, new LoadStartedEventArgs (url, ""));
                var request = (HttpWebRequest) WebRequest.Create (url);
                request.CookieContainer = cookies;
                request.AllowAutoRedirect = false;
                HttpWebResponse response = null;
                string location = null;
                try {
                    if (formData != null) {
                        request.Method = "POST";
                        request.ContentType = "application/x-www-form-urlencoded";
                        using (var body = new StreamWriter (request.GetRequestStream ()))
                            body.Write (formData);
                    }
                    response = (HttpWebResponse) request.GetResponse ();
                } catch (WebException e) when (e.Response != null) {
                    response = (HttpWebResponse) e.Response;
                } catch (WebException e) {
                    page = new Page (this, url, "<html><body>" + e.Message + "</body></html>", "text/html");
                }
                if (response != null) {
                    using (response)
                    using (var reader = new StreamReader (response.GetResponseStream ()))
                        page = new Page (this, url, reader.ReadToEnd (), response.ContentType);
                    location = response.Headers ["Location"];
                }
                LoadCommited?.Invoke (this, new LoadCommitedEventArgs (url));
                LoadFinished?.Invoke (this, new LoadFinishedEventArgs (url));
                url = location == null ? null : new Uri (new Uri (url), location).ToString ();
                formData = null;
            }
        }

        public event LoadStartedEventHandler LoadStarted;
        public event LoadCommitedEventHandler LoadCommited;
        public event LoadFinishedEventHandler LoadFinished;

        // What Windows Forms does not reach here: no rendering, history, dialogs or input events.
        public bool Offline { get; set; }
        public IWindow Window => null;
        public bool CanGoBack => false;
        public bool CanGoForward => false;
        public int HistoryCount => 0;
        public bool Back () => false;
        public bool Forward () => false;
        public void Go (int index) { }
        public void Go (int index, bool relative) { }
        public void Home () { }
        public void Reload () { }
        public void Reload (ReloadOption option) { }
        public void Stop () { }
        public void Activate () { }
        public void Deactivate () { }
        public void FocusIn (FocusOption focus) { }
        public void FocusOut () { }
        public void Render (byte [] data) { }
        public void Render (string html) { }
        public void Render (string html, string uri, string contentType) { }
        public void Resize (int width, int height) { }
        public void Shutdown () { }
#pragma warning disable 67
        public event AlertEventHandler Alert;
        public event ContextMenuEventHandler ContextMenuShown;
        public event CreateNewWindowEventHandler CreateNewWindow;
        public event EventHandler Focus;
        public event NodeEventHandler KeyDown, KeyPress, KeyUp, MouseClick, MouseDoubleClick, MouseDown, MouseEnter, MouseLeave, MouseMove, MouseUp;
        public event NavigationRequestedEventHandler NavigationRequested;
        public event ProgressChangedEventHandler ProgressChanged;
        public event SecurityChangedEventHandler SecurityChanged;
        public event StatusChangedEventHandler StatusChanged;
#pragma warning restore 67
    }

    // What every node of a page leaves empty: events, tree editing and navigation.
    public abstract class Node : INode
    {
        public abstract IDocument Owner { get; }
        public INode AppendChild (INode child) => child;
        public INode RemoveChild (INode child) => child;
        public INode InsertBefore (INode newChild, INode refChild) => newChild;
        public INode ReplaceChild (INode newChild, INode oldChild) => newChild;
        public void AttachEventHandler (string eventName, Delegate handler) { }
        public void AttachEventHandler (string eventName, EventHandler handler) { }
        public void DetachEventHandler (string eventName, Delegate handler) { }
        public void DetachEventHandler (string eventName, EventHandler handler) { }
        public void FireEvent (string eventName) { }
        public IntPtr AccessibleObject => IntPtr.Zero;
        public IAttributeCollection Attributes => null;
        public INodeList ChildNodes => null;
        public INode FirstChild => null;
        public INode LastChild => null;
        public INode Next => null;
        public INode Parent => null;
        public INode Previous => null;
        public string LocalName => null;
        public NodeType Type => default (NodeType);
        public string Value { get; set; }
#pragma warning disable 67
        public event NodeEventHandler Click, DoubleClick, KeyDown, KeyPress, KeyUp, MouseDown, MouseEnter, MouseLeave, MouseMove, MouseOver, MouseUp, OnBlur, OnFocus;
#pragma warning restore 67
    }

    // The elements of a page, in their order in it.
    public class ElementList : ArrayList, IElementCollection
    {
        IElement IElementCollection.this [int index] { get => (IElement) this [index]; set => this [index] = value; }
        INode INodeList.this [int index] { get => (INode) this [index]; set => this [index] = value; }
    }

    // A loaded page. Its document element holds the page as the browser shows it and all its
    // elements; a text/plain answer shows as text between PRE tags.
    public class Page : Node, IDocument
    {
        readonly WebBrowser browser;
        readonly Element root;

        internal Page (WebBrowser browser, string url, string text, string contentType)
        {
            this.browser = browser;
            Url = url;
            if (contentType != null && contentType.StartsWith ("text/plain"))
                text = "<HTML><HEAD></HEAD><BODY><PRE>" + text.Replace ("&", "&amp;").Replace ("<", "&lt;").Replace (">", "&gt;") + "</PRE></BODY></HTML>";
            root = new Element (this, "HTML", text);
            foreach (Match tag in Regex.Matches (text, "<([A-Za-z]+)([^>]*)>")) {
                var element = new Element (this, tag.Groups [1].Value, tag.Value);
                foreach (Match a in Regex.Matches (tag.Groups [2].Value, "([\\w-]+)\\s*=\\s*(?:\"([^\"]*)\"|'([^']*)'|([^\\s>]+))"))
                    element.SetAttribute (a.Groups [1].Value, a.Groups [2].Value + a.Groups [3].Value + a.Groups [4].Value);
                root.Elements.Add (element);
            }
        }

        public string Url { get; }
        public IElement DocumentElement => root;
        public override IDocument Owner => this;

        // Only the click that HtmlElement.InvokeMember sends is understood: it submits the form.
        public string InvokeScript (string script)
        {
            if (script.Contains ("click()"))
                Submit ();
            return "";
        }

        // Sends the page's first form with the values of its named fields, as its method says.
        void Submit ()
        {
            var elements = root.Elements.Cast<Element> ().ToList ();
            var form = elements.First (e => e.TagName == "FORM");
            var data = string.Join ("&", from e in elements
                                         where e.TagName == "INPUT" && e.HasAttribute ("name") && e.GetAttribute ("type").ToLower () != "submit"
                                         select e.GetAttribute ("name") + "=" + Uri.EscapeDataString (e.GetAttribute ("value")));
            var action = new Uri (new Uri (Url), form.HasAttribute ("action") ? form.GetAttribute ("action") : Url).ToString ();
            if (form.GetAttribute ("method").ToLower () == "post")
                browser.Open (action, data);
            else
                browser.Open (action + "?" + data, null);
        }

        // What Windows Forms does not reach here.
        public IAttribute CreateAttribute (string name) => null;
        public IElement CreateElement (string tagName) => null;
        public IElement GetElement (int x, int y) => null;
        public IElement GetElementById (string id) => null;
        public IElementCollection GetElementsByTagName (string id) => null;
        public void Write (string text) { }
        public IElement Active => null;
        public IElement Body => null;
        public IElementCollection Anchors => null;
        public IElementCollection Applets => null;
        public IElementCollection Forms => null;
        public IElementCollection Images => null;
        public IElementCollection Links => null;
        public string ActiveLinkColor { get; set; }
        public string BackColor { get; set; }
        public string Background { get; set; }
        public string Charset { get; set; }
        public string Cookie { get; set; }
        public string Domain => null;
        public string ForeColor { get; set; }
        public string LinkColor { get; set; }
        public string Title { get; set; }
        public string VisitedLinkColor { get; set; }
        public IDocumentType DocType => null;
        public IDOMImplementation Implementation => null;
        public IStylesheetList Stylesheets => null;
        public IWindow Window => null;
#pragma warning disable 67
        public event EventHandler LoadStopped;
#pragma warning restore 67
    }

    // An element of a page: its tag, its attributes and the HTML it stands for.
    public class Element : Node, IElement
    {
        readonly Page page;
        readonly Dictionary<string, string> values = new Dictionary<string, string> (StringComparer.OrdinalIgnoreCase);

        internal Element (Page page, string tag, string html)
        {
            this.page = page;
            TagName = tag.ToUpper ();
            OuterHTML = html;
        }

        internal ElementList Elements { get; } = new ElementList ();
        public IElementCollection All => Elements;
        public override IDocument Owner => page;
        public string TagName { get; }
        public string OuterHTML { get; set; }
        public bool HasAttribute (string name) => values.ContainsKey (name);
        public string GetAttribute (string name) => values.TryGetValue (name, out var value) ? value : "";
        public void SetAttribute (string name, string value) => values [name] = value;

        // The text of a field is its value.
        public string InnerText { get => GetAttribute ("value"); set => SetAttribute ("value", value); }

        // What Windows Forms does not reach here.
        public IElement AppendChild (IElement child) => child;
        public void Blur () { }
        public void Focus () { }
        public void ScrollIntoView (bool alignWithTop) { }
        public IElementCollection GetElementsByTagName (string id) => null;
        public IElementCollection Children => null;
        public Stream ContentStream => null;
        public bool Disabled { get; set; }
        public string InnerHTML { get; set; }
        public string OuterText { get; set; }
        public string Style { get; set; }
        public int ClientHeight => 0;
        public int ClientWidth => 0;
        public int OffsetHeight => 0;
        public int OffsetLeft => 0;
        public int OffsetTop => 0;
        public int OffsetWidth => 0;
        public IElement OffsetParent => null;
        public int ScrollHeight => 0;
        public int ScrollLeft { get; set; }
        public int ScrollTop { get; set; }
        public int ScrollWidth => 0;
        public int TabIndex { get; set; }
    }
}
