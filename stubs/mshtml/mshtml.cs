// Stand-in for Internet Explorer's HTML engine (the mshtml interop), which is not to be had here:
// the members LANVAFENOracle and CGToolBar call, doing the parsing with HtmlAgilityPack.
using System.Collections;
using System.Collections.Generic;
using System.Text;
using System.Text.RegularExpressions;
using HtmlAgilityPack;

namespace mshtml
{
    public interface IHTMLDocument2
    {
        void write(params object[] psarray);
        string designMode { get; set; }
        string readyState { get; }
        IHTMLElement body { get; }
        string url { get; set; }
        string cookie { get; set; }
    }

    public interface IHTMLElement
    {
        /// <summary>Upper case, as MSHTML reports it.</summary>
        string tagName { get; }
        /// <summary>The rendered text, or null when the element holds none.</summary>
        string innerText { get; }
        string outerText { get; }
        string innerHTML { get; }
        string outerHTML { get; }
        /// <summary>An IHTMLElementCollection of the child elements.</summary>
        object children { get; }
        IHTMLElement parentElement { get; }
        /// <summary>The attribute's value, or null when it is not set.</summary>
        object getAttribute(string strAttributeName, int lFlags);
    }

    public interface IHTMLElement2
    {
        /// <summary>The text node at "beforeBegin", "afterBegin", "beforeEnd" or "afterEnd" of the element, or "".</summary>
        string getAdjacentText(string where);
    }

    public interface IHTMLElementCollection : IEnumerable
    {
        int length { get; }
    }

    /// <summary>
    /// A document that is complete once written. Everything written goes into one body, as
    /// MSHTML puts the content of a second written page into the body of the first.
    /// </summary>
    public class HTMLDocumentClass : IHTMLDocument2
    {
        private HtmlNode bodyNode;
        private string _readyState = "uninitialized";

        public string designMode { get; set; } = "Inherit";
        public string url { get; set; } = "about:blank";
        public string cookie { get; set; } = "";

        public string readyState
        {
            get { return _readyState; }
        }

        public IHTMLElement body
        {
            get { return bodyNode == null ? null : new HTMLElement(bodyNode); }
        }

        public void write(params object[] psarray)
        {
            if (bodyNode == null)
            {
                HtmlDocument document = new HtmlDocument();
                document.LoadHtml("<html><body></body></html>");
                bodyNode = document.DocumentNode.SelectSingleNode("//body");
            }
            foreach (object html in psarray)
            {
                HtmlDocument part = new HtmlDocument();
                part.LoadHtml(html.ToString());
                HtmlNode source = part.DocumentNode.SelectSingleNode("//body") ?? part.DocumentNode;
                foreach (HtmlNode node in source.ChildNodes)
                    bodyNode.AppendChild(node.Clone());
            }
            foreach (HtmlNode table in new List<HtmlNode>(bodyNode.Descendants("table")))
                PutRowsInBodies(table);
            _readyState = "complete";
        }

        /// <summary>
        /// As MSHTML does, each run of rows that a table holds directly goes into a TBODY of its
        /// own; a THEAD, TBODY or TFOOT ends the run.
        /// </summary>
        private static void PutRowsInBodies(HtmlNode table)
        {
            HtmlNode rows = null;
            foreach (HtmlNode child in new List<HtmlNode>(table.ChildNodes))
            {
                if (child.Name == "tr")
                {
                    if (rows == null)
                        rows = table.InsertBefore(table.OwnerDocument.CreateElement("tbody"), child);
                    rows.AppendChild(table.RemoveChild(child));
                }
                else if (child.Name == "thead" || child.Name == "tbody" || child.Name == "tfoot")
                    rows = null;
            }
        }
    }

    internal sealed class HTMLElement : IHTMLElement, IHTMLElement2
    {
        private static readonly Regex whiteSpace = new Regex(@"\s+");
        private static readonly string[] lineTags = { "br", "p", "div", "table", "tbody", "thead", "tfoot", "tr", "li", "ul", "ol", "h1", "h2", "h3", "h4", "h5", "h6" };
        private readonly HtmlNode node;

        internal HTMLElement(HtmlNode node)
        {
            this.node = node;
        }

        public string tagName
        {
            get { return node.Name.ToUpperInvariant(); }
        }

        /// <summary>
        /// Text with white space collapsed, a space after each cell and a line break after each
        /// block; scripts, styles and comments give none.
        /// </summary>
        public string innerText
        {
            get
            {
                StringBuilder text = new StringBuilder();
                AppendText(node, text);
                string result = text.ToString().Trim();
                return result.Length == 0 ? null : result;
            }
        }

        private static void AppendText(HtmlNode current, StringBuilder text)
        {
            if (current.NodeType == HtmlNodeType.Text)
            {
                text.Append(whiteSpace.Replace(HtmlEntity.DeEntitize(current.InnerText), " "));
                return;
            }
            if (current.NodeType != HtmlNodeType.Element || current.Name == "script" || current.Name == "style")
                return;
            foreach (HtmlNode child in current.ChildNodes)
                AppendText(child, text);
            if (current.Name == "td" || current.Name == "th")
                text.Append(' ');
            else if (System.Array.IndexOf(lineTags, current.Name) >= 0)
                text.Append("\r\n");
        }

        public string outerText
        {
            get { return innerText; }
        }

        public string innerHTML
        {
            get { return node.InnerHtml; }
        }

        public string outerHTML
        {
            get { return node.OuterHtml; }
        }

        public object children
        {
            get { return new HTMLElementCollection(node); }
        }

        public IHTMLElement parentElement
        {
            get { return node.ParentNode == null || node.ParentNode.NodeType != HtmlNodeType.Element ? null : new HTMLElement(node.ParentNode); }
        }

        public object getAttribute(string strAttributeName, int lFlags)
        {
            HtmlAttribute attribute = node.Attributes[strAttributeName];
            return attribute == null ? null : HtmlEntity.DeEntitize(attribute.Value);
        }

        public string getAdjacentText(string where)
        {
            HtmlNode adjacent;
            switch (where)
            {
                case "beforeBegin": adjacent = node.PreviousSibling; break;
                case "afterBegin": adjacent = node.FirstChild; break;
                case "beforeEnd": adjacent = node.LastChild; break;
                case "afterEnd": adjacent = node.NextSibling; break;
                default: throw new System.ArgumentException("Invalid argument.", "where");
            }
            return adjacent != null && adjacent.NodeType == HtmlNodeType.Text ? HtmlEntity.DeEntitize(adjacent.InnerText) : "";
        }
    }

    internal sealed class HTMLElementCollection : IHTMLElementCollection
    {
        private readonly ArrayList elements = new ArrayList();

        internal HTMLElementCollection(HtmlNode parent)
        {
            foreach (HtmlNode child in parent.ChildNodes)
            {
                if (child.NodeType == HtmlNodeType.Element)
                    elements.Add(new HTMLElement(child));
            }
        }

        public int length
        {
            get { return elements.Count; }
        }

        public IEnumerator GetEnumerator()
        {
            return elements.GetEnumerator();
        }
    }
}
