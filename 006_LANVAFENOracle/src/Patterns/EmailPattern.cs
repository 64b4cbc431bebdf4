using System.Text.RegularExpressions;

namespace LANVAFENOracle.Patterns
{
	/// <summary>
	/// Summary description for EmailPattern.
	/// </summary>
	public class EmailPattern : IHTMPattern
	{
		private static Regex re=new Regex(@"[\w]([\w-]|\.(?!\.+?))*[\w]@[\w]([\w-]|\.(?!\.+?))*[\w]\.(?!\.+?)[a-zA-Z]([\w-]|\.(?!\.+?))*[a-zA-Z]",RegexOptions.Compiled|RegexOptions.IgnoreCase|RegexOptions.Multiline);

		public string Search(string txt)
		{
			return re.Match(txt).Value;
		}

		public string[] Scan(string txt)
		{
			// Every match in the text, none when nothing matches.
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
			// The number of matches, 0 when nothing matches.
			return re.Matches(txt).Count;
		}

		public bool Contains(string txt)
		{
			return re.Match(txt).Success;
		}
	}
}
