/*
 * Treats each maximal run of characters other than a newline as one row; Scan returns the rows in
 * order, and Search returns the first.
 */
using System.Text.RegularExpressions;

namespace LANVAFENOracle.Patterns
{
	public class MultiRowPattern : IHTMPattern
	{
		/// <summary>
		/// A carriage return is not excluded, so "a\r\nb" yields "a\r" and "b", and blank lines
		/// yield nothing.
		/// </summary>
		private static Regex re=new Regex(@"[^\n]+",RegexOptions.IgnoreCase|RegexOptions.Multiline|RegexOptions.Compiled);

		public string Search(string txt)
		{
			return re.Match(txt).Value;
		}

		public string[] Scan(string txt)
		{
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
			// The number of lines that hold a character.
			return re.Matches(txt).Count;
		}

		public bool Contains(string txt)
		{
			return re.Match(txt).Success;
		}

	}
}
