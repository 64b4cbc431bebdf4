/*
 * Finds phone numbers in text with a regex that the constructor builds for the given culture.
 * Search, Scan, Count and Contains all run that one regex.
 */
using System.Text.RegularExpressions;

namespace LANVAFENOracle.Patterns
{
	/// <summary>
	/// Summary description for PhonePattern.
	/// </summary>
	public class PhonePattern:IHTMPattern
	{
		/// <summary>
		/// Static, so every instance uses whatever regex the last constructor assigned.
		/// </summary>
		private static Regex re;

		public string Search(string txt)
		{
			return re.Match(txt).Value;
		}

		public string[] Scan(string txt)
		{
			// Every match in the text.
			MatchCollection matches= re.Matches(txt);
			string[] result= new string[matches.Count];
			for(int t=0; t<matches.Count;t++)
			{
				result[t]=matches[t].Value;
			}
			return result;
		}

		public int Count(string txt)
		{
			return re.Matches(txt).Count;
		}

		public bool Contains(string txt)
		{
			return re.Match(txt).Success;
		}

		public PhonePattern(cultures culture)
		{
			
			switch (culture)
			{
				case cultures.italian:
					break;
				case cultures.german:
					break;
				default:
					// The area code is optional and may sit in parentheses; group 1 records an
					// opening parenthesis so the conditional then demands the closing one. For
					// "(555) 234-5678 x12" the whole text matches, with area code 555, prefix 234,
					// suffix 5678 and extension 12.
					re= new Regex(@"(?:(?<1>[(])?(?<AreaCode>[2-9]\d{2})(?(1)[)][ ]?|[- \/.]?))?(?<Prefix>[1-9]\d{2})[- .]?(?<Suffix>\d{4})(?:(?:[ ]+|[xX]|Ext\.?[ ]?){1,2}(?<Ext>\d{1,5}))?", RegexOptions.IgnoreCase|RegexOptions.Compiled|RegexOptions.Multiline);
					break;
			}
		}

	}
}
