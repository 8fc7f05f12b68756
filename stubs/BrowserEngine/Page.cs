// Stand-in for a browser engine's page (Mono.WebBrowser.DOM) written for this project: a document holding one html element, whose text is the page's text (an HTML page's without its tags, any other page's as it came), as WinForms' HtmlDocument and HtmlElement read them.
using System;
using System.Collections;
using System.Net;
using System.Text.RegularExpressions;
using Mono.WebBrowser.DOM;

namespace Mono.WebKit
{
    /// <summary>What the document and its element share as nodes: no tree beyond them, no DOM events.</summary>
    public abstract class Node : INode
    {
        protected Node(IDocument owner, NodeType type)
        {
            Owner = owner;
            Type = type;
        }

        public IDocument Owner { get; }
        public INode Parent { get { return Owner; } }
        public NodeType Type { get; }
        public string Value { get; set; }
        public IntPtr AccessibleObject { get { return IntPtr.Zero; } }
        public IAttributeCollection Attributes { get { return null; } }
        /// <summary>
        /// For every node here the child and sibling links give null, where in a DOM the html
        /// element of a loaded page has its head and body as children.
        /// </summary>
        public INodeList ChildNodes { get { return null; } }
        public INode FirstChild { get { return null; } }
        public INode LastChild { get { return null; } }
        public string LocalName { get { return null; } }
        public INode Next { get { return null; } }
        public INode Previous { get { return null; } }

        public INode AppendChild(INode child) { throw new NotSupportedException(); }
        public INode InsertBefore(INode newChild, INode refChild) { throw new NotSupportedException(); }
        public INode RemoveChild(INode child) { throw new NotSupportedException(); }
        public INode ReplaceChild(INode newChild, INode oldChild) { throw new NotSupportedException(); }
        public void AttachEventHandler(string eventName, Delegate handler) { throw new NotSupportedException(); }
        public void AttachEventHandler(string eventName, EventHandler handler) { throw new NotSupportedException(); }
        public void DetachEventHandler(string eventName, Delegate handler) { throw new NotSupportedException(); }
        public void DetachEventHandler(string eventName, EventHandler handler) { throw new NotSupportedException(); }
        public void FireEvent(string eventName) { throw new NotSupportedException(); }

        public event NodeEventHandler Click { add { } remove { } }
        public event NodeEventHandler DoubleClick { add { } remove { } }
        public event NodeEventHandler KeyDown { add { } remove { } }
        public event NodeEventHandler KeyPress { add { } remove { } }
        public event NodeEventHandler KeyUp { add { } remove { } }
        public event NodeEventHandler MouseDown { add { } remove { } }
        public event NodeEventHandler MouseEnter { add { } remove { } }
        public event NodeEventHandler MouseLeave { add { } remove { } }
        public event NodeEventHandler MouseMove { add { } remove { } }
        public event NodeEventHandler MouseOver { add { } remove { } }
        public event NodeEventHandler MouseUp { add { } remove { } }
        public event NodeEventHandler OnBlur { add { } remove { } }
        public event NodeEventHandler OnFocus { add { } remove { } }
    }

    /// <summary>A loaded page: its URL and its one element, html.</summary>
    public class Document : Node, IDocument
    {
        readonly Element root;

        public Document(WebBrowser browser, string url, string source, string contentType) : base(null, NodeType.Document)
        {
            Url = url;
            root = new Element(this, browser, source, contentType.ToLowerInvariant().Contains("html"));
        }

        public string Url { get; }
        public IElement DocumentElement { get { return root; } }

        public IElementCollection GetElementsByTagName(string id)
        {
            // Only the html element itself is found, matched without regard to case, while a DOM
            // document also returns every element below it with that tag, such as body or a, which
            // here give an empty list.
            return new ElementList(string.Equals(id, root.TagName, StringComparison.OrdinalIgnoreCase) ? new[] { root } : new Element[0]);
        }

        public IAttribute CreateAttribute(string name) { throw new NotSupportedException(); }
        public IElement CreateElement(string tagName) { throw new NotSupportedException(); }
        public IElement GetElement(int x, int y) { throw new NotSupportedException(); }
        public IElement GetElementById(string id) { throw new NotSupportedException(); }
        public string InvokeScript(string script) { throw new NotSupportedException(); }
        public void Write(string text) { throw new NotSupportedException(); }

        public IElement Active { get { return null; } }
        public IElementCollection Anchors { get { return null; } }
        public IElementCollection Applets { get { return null; } }
        public IElement Body { get { return null; } }
        public IDocumentType DocType { get { return null; } }
        public string Domain { get { return null; } }
        public IElementCollection Forms { get { return null; } }
        public IElementCollection Images { get { return null; } }
        public IDOMImplementation Implementation { get { return null; } }
        public IElementCollection Links { get { return null; } }
        public IStylesheetList Stylesheets { get { return null; } }
        public IWindow Window { get { return null; } }
        public string ActiveLinkColor { get; set; }
        public string BackColor { get; set; }
        public string Background { get; set; }
        public string Charset { get; set; }
        public string Cookie { get; set; }
        public string ForeColor { get; set; }
        public string LinkColor { get; set; }
        public string Title { get; set; }
        public string VisitedLinkColor { get; set; }

        public event EventHandler LoadStopped { add { } remove { } }
    }

    /// <summary>The page's html element. Its OuterHTML is the page as it came; setting it shows new HTML in the browser, as WebBrowser.DocumentText does.</summary>
    public class Element : Node, IElement
    {
        readonly WebBrowser browser;
        readonly string source;
        readonly bool html;

        public Element(Document owner, WebBrowser browser, string source, bool html) : base(owner, NodeType.Element)
        {
            this.browser = browser;
            this.source = source;
            this.html = html;
        }

        public string TagName { get { return "HTML"; } }

        /// <summary>An HTML page's text (scripts, styles and tags dropped, block ends as line breaks); any other page as it came.</summary>
        public string InnerText
        {
            get
            {
                if (!html) return source;
                // Text is cut from the source with regular expressions, where a DOM engine reads
                // it from its parsed tree; whitespace is collapsed before block ends become line
                // breaks so that those breaks survive: "<p>a &amp;  b</p><p>c</p>" gives "a &
                // b\nc".
                string s = Regex.Replace(source, "<(script|style)[^>]*>.*?</\\1>", "", RegexOptions.IgnoreCase | RegexOptions.Singleline);
                s = Regex.Replace(s, "\\s+", " ");
                s = Regex.Replace(s, "<(br|/p|/div|/tr|/h\\d|/li|/title)[^>]*>", "\n", RegexOptions.IgnoreCase);
                s = Regex.Replace(s, "<[^>]*>", "");
                return WebUtility.HtmlDecode(s).Trim();
            }
            set { throw new NotSupportedException(); }
        }

        public string OuterHTML
        {
            get { return source; }
            set { browser.Render(value); }
        }

        /// <summary>
        /// Always empty, where a DOM element returns the elements below it with that tag.
        /// </summary>
        public IElementCollection GetElementsByTagName(string id) { return new ElementList(new Element[0]); }

        public IElement AppendChild(IElement child) { throw new NotSupportedException(); }
        public void Blur() { throw new NotSupportedException(); }
        public void Focus() { throw new NotSupportedException(); }
        public string GetAttribute(string name) { throw new NotSupportedException(); }
        public bool HasAttribute(string name) { throw new NotSupportedException(); }
        public void ScrollIntoView(bool alignWithTop) { throw new NotSupportedException(); }
        public void SetAttribute(string name, string value) { throw new NotSupportedException(); }
        public string InnerHTML { get { throw new NotSupportedException(); } set { throw new NotSupportedException(); } }
        public string OuterText { get { throw new NotSupportedException(); } set { throw new NotSupportedException(); } }

        public IElementCollection All { get { return null; } }
        public IElementCollection Children { get { return null; } }
        public System.IO.Stream ContentStream { get { return null; } }
        public IElement OffsetParent { get { return null; } }
        /// <summary>
        /// Sizes and offsets are always 0 here, where an engine gives the laid-out sizes of the
        /// element.
        /// </summary>
        public int ClientHeight { get { return 0; } }
        public int ClientWidth { get { return 0; } }
        public int OffsetHeight { get { return 0; } }
        public int OffsetLeft { get { return 0; } }
        public int OffsetTop { get { return 0; } }
        public int OffsetWidth { get { return 0; } }
        public int ScrollHeight { get { return 0; } }
        public int ScrollWidth { get { return 0; } }
        public bool Disabled { get; set; }
        public int ScrollLeft { get; set; }
        public int ScrollTop { get; set; }
        public string Style { get; set; }
        public int TabIndex { get; set; }
    }

    /// <summary>Elements found by tag name, as WinForms' HtmlElementCollection enumerates them.</summary>
    public class ElementList : ArrayList, IElementCollection
    {
        public ElementList(ICollection items) : base(items) { }

        public new IElement this[int index]
        {
            get { return (IElement)base[index]; }
            set { base[index] = value; }
        }

        INode INodeList.this[int index]
        {
            get { return (INode)base[index]; }
            set { base[index] = value; }
        }
    }
}
