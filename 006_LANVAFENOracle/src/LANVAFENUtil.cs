/*
 * Heuristics over tracked element trees. The first group scores how much contact-like data (email,
 * country, phone and postal matches from Patterns) an element or a whole layer holds. The second
 * estimates element width and height from table structure, width and height attributes and text
 * length, against a fixed 800 by 600 screen and an Arial 8 font. Width and height recurse through
 * LANVAFENElement's EstimatedWidth and EstimatedHeight, so each element's result is cached on the
 * element. The third turns HTML into plain text through regex stripping, memoized in a shared
 * static table. The fourth builds the "TAG[k]/..." paths that getNode reads.
 */
using System;
using System.Web;
using System.Text.RegularExpressions;
using System.Collections;
using System.Drawing;

namespace LANVAFENOracle
{
	public class LANVAFENUtil
	{
        /// <summary>
        /// These names are compared with == against TagName, so they must match the uppercase form
        /// MSHTML reports.
        /// </summary>
        public static string[] CellTagNames = new string[] { "TD", "TH" };
        public const string TableTagName = "TABLE";
        public const string TableBodyTagName = "TBODY";
        public const string RowTagName = "TR";
        public static Font DefaultFont = new Font("Arial", 8);
        /// <summary>
        /// This table is shared by every GetText call that passes no table of its own, and entries
        /// are never removed.
        /// </summary>
        private static Hashtable _cache = new Hashtable();
                
		/// <summary>
		/// Sums the match counts of the four patterns over the element's innerText. The result is 0
		/// when the text is blank after comments are removed and whitespace is collapsed.
		/// </summary>
		public static int EstimateInformationIndex(LANVAFENElement elem, Patterns.cultures culture)
		{
			int result = 0;
			if (LANVAFENUtil.HasText(elem.innerText, false))
			{
				Patterns.EmailPattern emailCheck = new Patterns.EmailPattern();
				Patterns.CountryPattern countryCheck = new Patterns.CountryPattern(culture);
				Patterns.PhonePattern phoneCheck = new Patterns.PhonePattern(culture);
				Patterns.PostalPattern postalCheck = new Patterns.PostalPattern(culture);
				result += emailCheck.Count(elem.innerText);
				result += countryCheck.Count(elem.innerText);
				result += phoneCheck.Count(elem.innerText);
				result += postalCheck.Count(elem.innerText);
			}
			return result;
		}

		/// <summary>
		/// Scores a layer as a whole, and a layer with 0 or 1 element scores 0. Take 10 elements, 8
		/// with text, 8 sharing one signature and 4 containing a phone number. The signature term
		/// is 8/10 = 0.8 &gt; 0.75, adding 0.8*8*10 = 64. The phone term is 4/10 = 0.4 &gt; 0.3,
		/// adding 0.4*8*100 = 320. The total is 384.
		/// </summary>
		public static int EstimateInformationIndex(LANVAFENElementBase cascade, Patterns.cultures culture)
		{
            int nonEmptyElements, sqnMaxUsageCount, result;
            // Despite its name, this counts every element in the layer, including those without
            // text. So the ratios below divide by all elements, while withText scales the bonus.
            nonEmptyElements = cascade.Count;
            result = 0;
            if (nonEmptyElements > 1)
            {
                Patterns.EmailPattern emailCheck = new Patterns.EmailPattern();
                Patterns.CountryPattern countryCheck = new Patterns.CountryPattern(culture);
                Patterns.PhonePattern phoneCheck = new Patterns.PhonePattern(culture);
                Patterns.PostalPattern postalCheck = new Patterns.PostalPattern(culture);
                int emails = 0, countries = 0, phones = 0, postals = 0;

                int withText = 0;
                LANVAFENOracleElement.SignatureSpreadCollection signatureSpread = new LANVAFENOracleElement.SignatureSpreadCollection();
                foreach (LANVAFENElement element in cascade)
                {
                    string strippedText = GetText(element.innerText,false);
                    if (strippedText.Length > 0)
                    {
                        withText++;
                        signatureSpread.Set(element.Signature);
						emails += emailCheck.Contains(strippedText) ? 1 : 0;
						countries += countryCheck.Contains(strippedText) ? 1 : 0;
						phones += phoneCheck.Contains(strippedText) ? 1 : 0;
						postals += postalCheck.Contains(strippedText) ? 1 : 0;
                    }
                }
                sqnMaxUsageCount = signatureSpread.MaxUsage;
                if (((double)sqnMaxUsageCount / (double)nonEmptyElements) > .75)
					result += Convert.ToInt32(((double)sqnMaxUsageCount / (double)nonEmptyElements) * withText * 10);
                if (((double)emails / (double)nonEmptyElements) > 0.3) result += Convert.ToInt32(((double)emails / (double)nonEmptyElements) * withText * 100);
                if (((double)countries / (double)nonEmptyElements) > 0.3) result += Convert.ToInt32(((double)countries / (double)nonEmptyElements) * withText * 100);
                if (((double)phones / (double)nonEmptyElements) > 0.3) result += Convert.ToInt32(((double)phones / (double)nonEmptyElements) * withText * 100);
                if (((double)postals / (double)nonEmptyElements) > 0.3) result += Convert.ToInt32(((double)postals / (double)nonEmptyElements) * withText * 100);
            }
            return result;
		}

		public static bool HasText (string strHTML, bool StripTagsScriptsAndComments)
		{
			return GetText(strHTML, _cache, StripTagsScriptsAndComments).Length > 0;
		}

		/// <summary>
		/// tryes to deturmin how width element can be
		/// </summary>
		/// <param name="elem">element to calculate</param>
		/// <returns>estimated width</returns>
		internal static double EstimateWidth(LANVAFENElement elem)
		{
			// TABLE uses a positive width attribute, or else the width of its first tracked child.
			// TBODY uses its first child's width. BODY is the 800 default. TR requires a non-null
			// Parent. Any other tag falls through to its width attribute, which gives 0 when
			// missing.
			switch (elem.TagName)
			{
				case TableTagName:
					{
						double w = elem.Width.GetWidth();
						if (w > 0)
							return w;
					}
					if (elem.childNodes.Count > 0)
						return elem.childNodes[0].EstimatedWidth;
					else
						return 0;
				case TableBodyTagName:
					if (elem.childNodes.Count > 0)
						return elem.childNodes[0].EstimatedWidth;
					else
						return 0;
				case RowTagName:
					{
						double maxRowWidth = 0;
						// Every TR under the same parent is measured as the sum of its cell
						// widths, and the widest row wins. A row summing to exactly 800 returns at
						// once.
						foreach (LANVAFENElement row in elem.Parent.childNodes)
						{
							if (row.TagName == RowTagName)
							{
								double e = EstimateTableRowWidth(row);
								if (e == LANVAFENUnit.defaultScreenWidth)
									return LANVAFENUnit.defaultScreenWidth;
								else if (e > maxRowWidth)
									maxRowWidth = e;
							}
						}
						return maxRowWidth;
					}
				case LANVAFENElement.RootTagName:
					return LANVAFENUnit.defaultScreenWidth;
				default:
					break;
			}
			// TD and TH are checked after the switch because array elements are not constants that
			// can serve as case labels. A positive width attribute wins; otherwise the width is
			// shared out by text length.
			if (elem.TagName == CellTagNames[0] || elem.TagName == CellTagNames[1])
			{
				double elemWidth = elem.Width.GetWidth();
				if (elemWidth > 0)
					return elemWidth;
				return CalculateTDWidth(elem);
			}
			return elem.Width.GetWidth();
		}

		private static double EstimateTableRowWidth(LANVAFENElement row)
		{
			double width = 0;
			foreach (LANVAFENElement td in row.childNodes)
			{
				if (td.TagName == CellTagNames[0] || td.TagName == CellTagNames[1])
					width += td.EstimatedWidth;
			}
			return width;
		}

		/// <summary>
		/// tryes to deturmin how height element can be
		/// </summary>
		/// <param name="elem">element</param>
		/// <returns>estimated height</returns>
		internal static double EstimateHeight(LANVAFENElement elem)
		{
			double result = 0; // estimated height
			// TABLE uses its height attribute or the sum of its children's heights. TBODY sums its
			// rows, TR takes its tallest cell, and BODY adds its tables' heights to the
			// wrapped-text height of every other child at the full 800 width.
			switch (elem.TagName)
			{
				case TableTagName:
					{
						double h = elem.Height.GetHeight();
						if (h > 0)
							return h;
					}
					foreach (LANVAFENElement child in elem.childNodes)
						result += child.EstimatedHeight;
					return result;
				case TableBodyTagName:
					foreach (LANVAFENElement row in elem.childNodes)
					{
						if (row.TagName == RowTagName)
							result += row.EstimatedHeight;
					}
					return result;
				case RowTagName:
					{
						foreach (LANVAFENElement td in elem.childNodes)
						{
							if (td.TagName == CellTagNames[0] || td.TagName == CellTagNames[1])
							{
								if (result < td.EstimatedHeight)
									result = td.EstimatedHeight;
							}
						}
						return result;
					}
				case LANVAFENElement.RootTagName:
					foreach (LANVAFENElement lowElem in elem.childNodes)
					{
						switch (lowElem.TagName)
						{
							case TableTagName:
								result += lowElem.EstimatedHeight;
								break;
							default:
								result += EstimateTextHeight(GetText(lowElem.innerText, false), DefaultFont, LANVAFENUnit.defaultScreenWidth, DefaultFont.Height*0.75); 
								break;
						}
					}
					return result;
				default:
					break;
			}
			// A cell without a positive height attribute is treated as wrapped text. The text is
			// fitted to the cell's width attribute, or to its shared width when the attribute is
			// missing.
			if (elem.TagName == CellTagNames[0] || elem.TagName == CellTagNames[1])
			{
				result = elem.Height.GetHeight();
				if (result <= 0)
				{
					double width = elem.Width.GetWidth();
					if (width <= 0)
						width = CalculateTDWidth(elem);
					result = EstimateTextHeight(GetText(elem.innerText, false), DefaultFont, width, DefaultFont.Height*0.75); 
				}
				return result;
			}
			return elem.Height.GetHeight();
		}

		private static double CalculateTDWidth(LANVAFENElement elem)
		{
			// esimate width of parent
			double parentWidth = EstimateParentWidthUP(elem.Parent);

			// estimate own percentage
			int totalLength = 0, elemLength = 0;
			// Counts text length over all tracked siblings of the cell, whatever their tag, and
			// finds the cell itself by Equals.
			for (int n = 0; n <= (elem.Parent.childNodes.Count - 1); n++ )
			{
				int length = GetText(elem.Parent.childNodes[n].innerText, false).Length;
				totalLength += length;
				if (elem.Parent.childNodes[n].Equals(elem))
					elemLength = length;
			}
			if (totalLength == 0)
				return 0;
		    // get aproximate width of all cell content
            double estimatedTotalWidth = totalLength*DefaultFont.SizeInPoints;
			// if element fits width than slipt parent to fit
			if (estimatedTotalWidth < parentWidth)
				parentWidth = estimatedTotalWidth;

			// Take cells of 10 and 30 characters in a row whose available width is 800. 40*8 = 320
			// < 800, so the row width becomes 320, and the 10-character cell gets 320*10/40 = 80.
			double result = parentWidth * elemLength / totalLength;
			if (result <= 0)
			{
				if (elemLength > 0)
					return DefaultFont.SizeInPoints;
				else
					return 0;
			}
			else 
				return result;
		}

		/// <summary>
		/// Returns the nearest positive width attribute strictly above elem, falling back to 800 at
		/// BODY or at the top of the tree. Called with a TR, it starts at the TR's parent, so a
		/// TABLE width of "50%" yields 800/100*50 = 400.
		/// </summary>
		public static double EstimateParentWidthUP(LANVAFENElement elem)
		{
			LANVAFENElement parent = elem.Parent;	// parent
			if (parent == null || parent.TagName == LANVAFENElement.RootTagName)
				return LANVAFENUnit.defaultScreenWidth;			// in the worst case the return is the default screen width
			double elemWidth = elem.Parent.Width.GetWidth();
			if (elemWidth <= 0)
				return EstimateParentWidthUP(parent);// take width of parents parent
			else
				return elemWidth;
		}

		/// <summary>
		/// calculates height of a text with specified font fitted to specified width
		/// </summary>
		/// <param name="text">elements text</param>
		/// <param name="font">text font</param>
		/// <param name="fitToWidth">determines during fitting</param>
		/// <param name="spaceBetweanRows">space in points between rows</param>
		/// <returns>estimated height in points</returns>
		public static double EstimateTextHeight(string text, Font font, double fitToWidth, double spaceBetweanRows)
		{
			if (text.Length == 0)
				return 0;
			// n is the estimated number of lines. For example, 250 characters * 8 pt / 800 = 2.5,
			// so 3 lines, giving 3*font.Height plus 2 gaps. Exactly 2.0 gives 2 lines plus 1 gap,
			// and any text shorter than one line gives 1 line with no gap.
			double n = text.Length*font.SizeInPoints/fitToWidth;
			int d = (int)n;
			if (n > d)
				return (d+1)*font.Height + spaceBetweanRows*d;
			else
				return d*font.Height + spaceBetweanRows*(d-1);
		}

        public static string StripTags (string strHTML)
        {
            // Removes anything shaped like a start or end tag, meaning "<", an optional "/", then
            // word characters and everything up to ">". Comments and doctype lines do not match.
            Regex tags = new Regex("</?\\w+[^>]*>", RegexOptions.Compiled);
            return tags.Replace(strHTML, "");
        }

        public static string StripTags (string strHTML, string replacement)
        {
            Regex tags = new Regex("</?\\w+[^>]*>", RegexOptions.Compiled);
            return tags.Replace(strHTML, replacement);
        }

        public static string StripComments (string strHTML)
        {
            Regex tags = new Regex("<!--[\\s\\S]*?-->", RegexOptions.Compiled);
            return tags.Replace(strHTML, "");
        }

        public static string StripScripts (string strHTML)
        {
            // The script/style pattern is lazy across lines, so each block ends at its own closing
            // tag and the content between two blocks stays.
            Regex tags = new Regex("<(s(?:cript|tyle))[^>]*>(.*\\n)*?.*?</\\1>", RegexOptions.Compiled | RegexOptions.IgnoreCase);
            return tags.Replace(strHTML, "");
        }

        public static string StripWhiteSpace (string strHTML)
        {
            // Collapses each run of whitespace or "&nbsp;" (any letter case) into the replacement.
            // This overload removes the run entirely.
            Regex tags = new Regex("(\\s|&nbsp;)+", RegexOptions.Compiled | RegexOptions.IgnoreCase);
            return tags.Replace(strHTML, "");
        }

        public static string StripWhiteSpace (string strHTML, string replacement)
        {
            Regex tags = new Regex("(\\s|&nbsp;)+", RegexOptions.Compiled | RegexOptions.IgnoreCase);
            return tags.Replace(strHTML, replacement);
        }

        public static string MultiRowTrim (string strHTML)
        {
            // Without Multiline, ^ and $ anchor to the whole string, so only leading and trailing
            // whitespace is removed and inner line breaks stay.
            Regex tags = new Regex("(^[\\s\\n]+|[\\s\\n]+$)", RegexOptions.Compiled);
            return tags.Replace(strHTML, "");
        }

        public static string GetText (string strHTML, bool StripTagsScriptsAndComments)
        {
            return GetText (strHTML, _cache, StripTagsScriptsAndComments);
        }

        /// <summary>
        /// Results are memoized per input string, letter case included, in a table that only
        /// grows. The "*" prefix keeps stripped and unstripped results for the same HTML under
        /// separate keys.
        /// </summary>
        public static string GetText (string strHTML, Hashtable cache, bool StripTagsScriptsAndComments)
        {
            string cacheKey;
            if (StripTagsScriptsAndComments)
                cacheKey = "*" + strHTML;
            else
                cacheKey = strHTML;
            // The lookup and the store are not in one lock, so two threads can compute the same
            // key; the later one stores the same result again.
            if (cache.ContainsKey (cacheKey))
                return (string)cache [cacheKey];
            string result;
            // Comments go first so that tags inside them do not leak out. Script and style blocks
            // go before tags so their code is not left behind as text. Tags become spaces so that
            // text from adjacent cells does not join. Decoding comes last, so "&lt;b&gt;" survives
            // as the literal text "<b>" and is not stripped.
            if (StripTagsScriptsAndComments)
                result = MultiRowTrim (HttpUtility.HtmlDecode (StripWhiteSpace(StripTags(StripScripts(StripComments(strHTML)), " "), " ")));
            else
                result = MultiRowTrim (HttpUtility.HtmlDecode (StripWhiteSpace(StripComments(strHTML), " ")));
            lock (cache.SyncRoot)
            {
                cache [cacheKey] = result;
            }
            return result;
        }

        public static string genLANVAFENElementPath (LANVAFENElement anElem)
        {
            return genLANVAFENElementPath (anElem,null);
        }
		
        /// <summary>
        /// Builds a path like "TABLE[0]/TBODY[0]/TR[2]", where each index counts the same-tag
        /// siblings before the element, as LANVAFENElement.getNode reads it. The path stops at
        /// stopAt or below BODY, and BODY itself is never included.
        /// </summary>
        public static string genLANVAFENElementPath (LANVAFENElement anElem, LANVAFENElement stopAt)
        {
			if (anElem.Equals(stopAt))
				return "";
			else
			{
                System.Text.StringBuilder sb = new System.Text.StringBuilder(anElem.TagName);
				LANVAFENElement parent = anElem.Parent;
				if (parent == null)
					return sb.ToString();
				int pos = 0;
				// pos counts the same-tag siblings before anElem. This relies on anElem being in
				// parent.childNodes; otherwise the index runs past the end of the list.
				for (int i = 0; !parent.childNodes[i].Equals(anElem); i++)
					if (parent.childNodes[i].TagName == anElem.TagName)
						pos++;
                sb.Append("[");
                sb.Append(pos);
                sb.Append("]");
				anElem = parent;
				parent = anElem.Parent;
				
                // Each step up prepends "TAG[pos]/". For example, a TD in the third row becomes
                // "TABLE[0]/TBODY[0]/TR[2]/TD[0]". With no stopAt, Equals(null) is false, so the
                // climb ends at BODY.
                while ((!anElem.Equals(stopAt)) && (anElem.TagName != LANVAFENElement.RootTagName))
				{
					pos = 0;
					for (int i = 0; !parent.childNodes[i].Equals(anElem); i++)
						if (parent.childNodes[i].TagName == anElem.TagName)
							pos++;
                    sb.Insert(0, "/");
                    sb.Insert(0, "]");
                    sb.Insert(0, pos);
                    sb.Insert(0, "[");
                    sb.Insert(0, anElem.TagName);
                    
					anElem = parent;
					parent = anElem.Parent;
				}
                return sb.ToString();
			}
        }

		/// <summary>
		/// Compares case-insensitively through ToUpper, so template entries such as "td" still
		/// match MSHTML's "TD", unlike the exact tag comparison in getNode.
		/// </summary>
		public static bool StringArrayContains(string[] array, string value)
		{
			foreach (string element in array)
			{
				if (element.ToUpper() == value.ToUpper())
				{
					return true;
				}
			}
			return false;
		}

	}
}
