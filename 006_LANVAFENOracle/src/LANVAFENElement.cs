/*
 * Loads an HTML string into an in-memory MSHTML document, or wraps an existing MSHTML element, and
 * mirrors it as a tree that keeps only the elements whose tag appears in a template list. Elements
 * not in the template are skipped, and their descendants are searched in their place, so the
 * tracked tree can flatten wrappers such as TBODY. Each node exposes null-safe text and HTML
 * accessors, lookups by "TAG[k]/TAG" paths, and structural signatures. It also holds size and
 * information estimates that are computed by LANVAFENUtil on first read and then cached.
 * LANVAFENUtil reads Parent, childNodes and the width and height attributes back from these nodes
 * while computing those estimates.
 */
using System;
using System.Collections;
using System.Threading;
using System.Windows.Forms;

using mshtml;

namespace LANVAFENOracle
{ 
	public class LANVAFENElement
	{
        #region Private fields ********************

        private IHTMLDocument2 _msDoc;
        private IHTMLElement _msElement;
	    private LANVAFENElement _parent;
        /// <summary>
        /// Holds the tracked children in document order, and only template-matched descendants. The
        /// list is created here and never replaced, so it is never null.
        /// </summary>
        private LANVAFENElementBase _childNodes = new LANVAFENElementBase();
        private object _tag;
		/// <summary>
		/// A value of -1 marks "not computed yet". Init can preset these values, which skips the
		/// LANVAFENUtil estimate entirely. A computed negative value would be recomputed on every
		/// read.
		/// </summary>
		private	double _estimatedWidth = -1;
		private	double _estimatedHeight = -1;
		private int _informationIndex = -1;
		#endregion
        #region Constants ************************

        public const string RootTagName = "BODY";
        
        #endregion
		#region public properties *********
		
		public object Tag
		{
			get { return _tag; }
			set { _tag = value; }
		}

        public IHTMLElement IEElement
        {
            get
            {
                return _msElement;
            }
        }
        
        /// <summary>
        /// Reads the element's raw "width" attribute into a LANVAFENUnit. When the attribute is
        /// missing, GetWidth on the result yields 0, which the estimators treat as "unknown".
        /// </summary>
        public LANVAFENUnit Width
        {
            get
            {
                return 
                            new LANVAFENUnit(_msElement.getAttribute("width", 0));
            }
        }

        public LANVAFENUnit Height
        {
            get
            {
                return
                        new LANVAFENUnit(_msElement.getAttribute("height", 0));
            }
        }

		/// <summary>
		/// The first call fixes the cached score. Later calls return it even when they pass a
		/// different culture.
		/// </summary>
		public int GetInformationIndex(Patterns.cultures culture)
		{
			if (_informationIndex < 0)
				_informationIndex = LANVAFENUtil.EstimateInformationIndex(this, culture);
			return _informationIndex;
		}

		public double EstimatedWidth
		{
			get
			{
				if (_estimatedWidth < 0)
					_estimatedWidth = LANVAFENUtil.EstimateWidth(this);
				return _estimatedWidth;
			}
		}

		public double EstimatedHeight
		{
			get
			{
				if (_estimatedHeight < 0)
					_estimatedHeight = LANVAFENUtil.EstimateHeight(this);
				return _estimatedHeight;
			}
		}

		public LANVAFENElement Parent
		{
			get{return _parent;}
			set{_parent = value;}
		}

		public LANVAFENElementBase childNodes
		{
			get{return _childNodes;}
		}
		
		public string TagName
		{
			get
			{
				if (_msElement == null)
					return string.Empty;
				return _msElement.tagName;
			}
		}
        
        public string OuterHtml
        {
            get
            {
                if (_msElement == null || _msElement.outerHTML == null)
                    return string.Empty;
                return _msElement.outerHTML;
            }
        }

        public string OuterText
        {
            get
            {
                if (_msElement == null || _msElement.outerText == null)
                    return string.Empty;
                return _msElement.outerText;
            }
        }
        public string innerHtml
        {
            get
            {
                if (_msElement == null || _msElement.innerHTML == null)
                    return string.Empty;
                return _msElement.innerHTML;
            }
        }

        public string innerText
        {
            get
            {
                if (_msElement == null || _msElement.innerText == null)
                    return string.Empty;
                return _msElement.innerText;
            }
        }

        /// <summary>
        /// At depth &gt; 0 this concatenates the scans of the tracked children found depth levels
        /// down. At depth 0 it collects the element's own text, meaning the text outside its child
        /// elements.
        /// </summary>
        public string CatScan (int depth)
        {
            
            string s = string.Empty;
            
            if (depth > 0)
            {
                foreach (LANVAFENElement nextNode in _childNodes)
                    s += nextNode.CatScan (depth - 1);
                
                return s;
            }
            else
            {
			    // With element children, the text right before each child is collected, and the
			    // text after the last child is then added as "beforeEnd". Without children,
			    // "afterBegin" is all of the element's text.
			    if (((IHTMLElementCollection)_msElement.children).length > 0)

			    {
				    foreach (IHTMLElement nextNode in (IHTMLElementCollection)_msElement.children)
					    if (nextNode.innerText != null)
						    s += ((IHTMLElement2)nextNode).getAdjacentText("beforeBegin");

				    if (_msElement.innerText != null)
					    return s + ((IHTMLElement2)_msElement).getAdjacentText("beforeEnd");
				    else
					    return s;
			    }
			    else
			    {
				    if (_msElement.innerText != null)
					    return ((IHTMLElement2)_msElement).getAdjacentText("afterBegin");
				    else
					    return "";
			    }
            }
        }

		/// <summary>
		/// Concatenates the full innerText of every tracked descendant found exactly depth levels
		/// down. At depth 0 the raw MSHTML innerText is returned, which may be null because it
		/// bypasses the innerText property's empty-string guard.
		/// </summary>
		public string Slice(int depth)
		{
			if (depth > 0)
			{
				string s = string.Empty;
				foreach (LANVAFENElement nextNode in _childNodes)
					s += nextNode.Slice(depth - 1);
				return s;
			}
			return _msElement.innerText;
		}

        /// <summary>
        /// Builds a recursive structure key from tag names of tracked nodes only. For example, a
        /// TABLE tracking TBODY with two TR children gives "TABLE{TBODY{TR{}TR{}}}". The text is
        /// not part of the key.
        /// </summary>
        public string Signature
        {
            get
            {
                if (_childNodes != null)
                {
                    string s = string.Empty;
                    
                    foreach (LANVAFENElement nextNode in _childNodes)
                        s += nextNode.Signature;
                    return _msElement.tagName + "{" + s + "}";
                }
                else
                    return _msElement.tagName + "{}";
            }
        }

        /// <summary>
        /// This is the same key cut off after depth levels, where depth 0 yields "". For the
        /// example table, depth 2 gives "TABLE{TBODY{}}".
        /// </summary>
        public string DrillDownSignature (int depth)
        {
            if (depth > 0)
            {
                if (_childNodes != null)
                {
                    string s = string.Empty;
                    
                    foreach (LANVAFENElement nextNode in _childNodes)
                        s += nextNode.DrillDownSignature (depth - 1);
                    return _msElement.tagName + "{" + s + "}";
                }
                else
                    return _msElement.tagName + "{}";
            }
            else
                return "";
        }

        /// <summary>
        /// Walks tracked children one segment at a time. A segment is "TAG" or "TAG[k]", where k is
        /// a zero-based index among same-tag tracked siblings and a missing index means 0. The tag
        /// comparison is exact, so segments must use MSHTML's tag case. The method returns null
        /// when a segment has no match, or when a segment is empty, as after a trailing "/".
        /// </summary>
        public LANVAFENElement getNode (string[] pattern)
        {
			if (pattern[0] != string.Empty)
            {
				int k = 0, counter = 0;
				// nStart points just past "[". For "TR[2]", nStart = 3, so Substring(3, 5-3-1)
				// gives "2" and the tag is "TR". The closing "]" must be the last character, and a
				// non-numeric index throws from int.Parse.
				int nStart = pattern[0].IndexOf("[") +1;
				string s;
				if (nStart > 0)
				{
					k = int.Parse(pattern[0].Substring(nStart, pattern[0].Length -nStart-1));
					s = pattern[0].Substring(0, nStart-1);
				}
				else
					s = pattern[0];
				foreach (LANVAFENElement nextNode in _childNodes)
                {
					if (nextNode.TagName == s)
                    {
					    if (k == counter)
					    {
							// Passes the remaining segments (pattern[1..]) to the matched child,
							// which continues the lookup one level deeper.
							int rl = pattern.Length-1;
						    if (rl > 0)
						    {
							    string[] pn = new string[rl];
							    for (int n = 0; n < rl; n++)
								    pn[n] = pattern[n+1];
							    return nextNode.getNode(pn);
						    }
						    else
							    return nextNode;
					    }
					    counter++;
                    }
                }
            }
            return null;
        }

        public LANVAFENElement getNode (string pattern)
        {
            string [] p = pattern.Split ("/".ToCharArray ());
            return getNode (p);
        }
        
        /// <summary>
        /// Returns "" both when no node matches and when the matched node has no inner HTML.
        /// </summary>
        public string getNodeInnerHtml (string[] pattern)
        {
            LANVAFENElement n = getNode (pattern);
            if (n == null)
                return "";
            else
                return n.innerHtml;
        }

        public string getNodeInnerHtml (string pattern)
        {
            string [] p = pattern.Split ("/".ToCharArray ());
            return getNodeInnerHtml (p);
        }

        /// <summary>
        /// Resolves the path the same way getNode does and returns an empty array when any segment
        /// is empty or unmatched.
        /// </summary>
        public string [] getNodeInnerHtmlArray (string[] pattern)
        {
			if (pattern[0] != string.Empty)
            {
				int k = 0, counter = 0;
				int nStart = pattern[0].IndexOf("[") +1;
				string s;
				if (nStart > 0)
				{
					k = int.Parse(pattern[0].Substring(nStart, pattern[0].Length -nStart-1));
					s = pattern[0].Substring(0, nStart-1);
				}
				else
					s = pattern[0];
				foreach (LANVAFENElement nextNode in _childNodes)
                {
					if (nextNode.TagName == s)
                    {
						if (k == counter)
						{
							int rl = pattern.Length-1;
							if (rl > 0)
							{
								string[] pn = new string[rl];
								for (int n = 0; n < rl; n++)
									pn[n] = pattern[n+1];
								return nextNode.getNodeInnerHtmlArray(pn);
							}
							ArrayList a = new ArrayList ();

							foreach (LANVAFENElement recNode in _childNodes)
								a.Add (recNode.innerHtml);

							return (string[]) a.ToArray (typeof(string));
						}
						counter++;
                    }
                }
            }

            return new string [0];
        }

        public string [] getNodeInnerHtmlArray (string pattern)
        {
            string [] p = pattern.Split ("/".ToCharArray ());
            return getNodeInnerHtmlArray (p);
        }
		#endregion
        #region private methods
        /// <summary>
        /// iterates throught msNode.children and 
        /// places them in to the Children property
        /// </summary>
        private void AddChildNodes (IHTMLElement myMsNode, string[] NewTemplate)
        {
            // Searches the raw MSHTML children depth-first. A template match becomes a tracked
            // child of this node, and its own constructor builds its subtree. A non-match is
            // looked through, so its matching descendants attach directly here. With template
            // TABLE/TR, for instance, the TRs inside TBODY become TABLE's children.
            foreach (IHTMLElement nextMsNode in (IHTMLElementCollection) myMsNode.children)
            {
                if (LANVAFENUtil.StringArrayContains(NewTemplate, nextMsNode.tagName))
                {
                    // create a new node..
                    LANVAFENElement newNode = new LANVAFENElement (nextMsNode, this, NewTemplate);
                    childNodes.Add (newNode);
                }
                else
                    AddChildNodes (nextMsNode, NewTemplate);
            }
        }

        private void Init (string NewStr, string[] template, object width, object height)
        {
            // An empty string creates no document and leaves _msElement null. The text accessors
            // then return "", while calls such as Signature or Slice would dereference null.
            if (NewStr != string.Empty)
            {
                // create a document
                _msDoc = new HTMLDocumentClass ();
                _msDoc.designMode = "On";
                // init it to be empty
                ThreadPriority initialThreadPriority = Thread.CurrentThread.Priority;
                //wait for HTML to be configured
                _msDoc.write ("<HTML><BODY></BODY></HTML>");
                // This blocks the calling thread while pumping the Windows Forms message loop
                // until MSHTML reports "interactive" or "complete". The thread runs at lowered
                // priority during the wait and is restored afterwards. This first wait has no time
                // limit.
                Thread.CurrentThread.Priority = ThreadPriority.BelowNormal;
                while (_msDoc == null || (_msDoc.readyState != "interactive" && _msDoc.readyState != "complete"))
                    Application.DoEvents();
                Thread.CurrentThread.Priority = initialThreadPriority;
                // Write a html file in a IE Document object

                _msDoc.write (NewStr); 
                Thread.CurrentThread.Priority = ThreadPriority.BelowNormal;
                // The wait for the real content is capped at about 10 000 ms of TickCount. After
                // the cap, parsing continues with whatever the document holds.
                int timeoutInMilis = Environment.TickCount + 10000;
                while (_msDoc == null || (_msDoc.readyState != "interactive" && _msDoc.readyState != "complete"))
                {
                    Application.DoEvents();
                    if(Environment.TickCount > timeoutInMilis)
                        break;
                }
                Thread.CurrentThread.Priority = initialThreadPriority;
                Application.DoEvents();
                // BODY becomes the root of the tracked tree, which is why RootTagName is "BODY"
                // and why the estimators stop walking up there.
                _msElement = _msDoc.body;
                AddChildNodes (_msDoc.body, template);
			}
			// The width and height arrive as boxed doubles from the overloads below. When given,
			// they preset the root's estimates so LANVAFENUtil never computes them.
			if (width != null)
				_estimatedWidth = (double) width;
			if (height != null)
				_estimatedHeight = (double) height;
		}

		#endregion
		#region public constructiors

		/// <summary>
		/// Constructor. This function creates a object from a string with the HTML
		/// </summary>
		/// <param name="NewStr">HTML input string</param>
		/// <param name="template">splited by "/" tag templates</param>
		public LANVAFENElement (string NewStr, string template)
		{
			// A template such as "TABLE/TR/TD" is split on "/". Entries are matched
			// case-insensitively against MSHTML tag names.
			Init (NewStr, template.Split("/".ToCharArray()), null, null);
		}
		public LANVAFENElement (string NewStr, string template, double width, double height)
		{
			Init (NewStr, template.Split("/".ToCharArray()), width, height);
		}
		public LANVAFENElement (string NewStr, string[] template)
		{
			Init (NewStr, template, null, null);
		}
		public LANVAFENElement (string NewStr, string[] template, double width, double height)
		{
			Init (NewStr, template, width, height);
		}

		/// <summary>
		/// Copy Constructor. This function creates this object around msNode
		/// </summary>
		/// <param name="linkedTo">The msNode to link this object to</param>
		/// <param name="nParent">Parent node</param>
		/// <param name="template">The tag templates we are looking for. Each element contains a desired tag</param>
        public LANVAFENElement (IHTMLElement linkedTo, LANVAFENElement nParent, string[] template)
        {
            // Builds the whole tracked subtree below linkedTo recursively. Each template-matched
            // descendant runs this constructor with this node as its parent.
            Parent = nParent;
            _msElement = linkedTo;
            AddChildNodes (linkedTo, template);
        }

		public LANVAFENElement (LANVAFENElement childTree)
		{
			// Wraps an existing tree under its MSHTML parent element, with childTree as the only
			// tracked child. childTree.Parent is left unchanged, no document is owned, and the
			// template is not consulted.
			_msElement = childTree.IEElement.parentElement;
			_childNodes.Add(childTree);
		}

		#endregion
	}
}
