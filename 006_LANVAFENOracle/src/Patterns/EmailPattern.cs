using System.Text.RegularExpressions;

namespace LANVAFENOracle.Patterns
{
	/// <summary>
	/// Summary description for EmailPattern.
	/// </summary>
	public class EmailPattern : IHTMPattern
	{
		private static Regex re=new Regex(@"[\w]([\w-]|\.(?! \.+?))*[\w]@[\w]([\w-]|\.(?!\.+?))*[\w]\.(?!\.+?)[a-zA-Z]([\w-]|\.(?!\.+?))*[a-zA-Z]",RegexOptions.Compiled|RegexOptions.IgnoreCase|RegexOptions.Multiline);

		public string Search(string txt)
		{
			return re.Match(txt).Value;
		}

		public string[] Scan(string txt)
		{
			// A single Match carries only itself as its capture, so the array holds at most one
			// element, and none when nothing matches.
			CaptureCollection cc= re.Match(txt).Captures;
			string[] ris= new string[cc.Count];
			for(int t=0; t<cc.Count;t++)
			{
				ris[t]=cc[t].Value;
			}
			return ris;
		}

		public int Count(string txt)
		{
			// This is the character length of the first match, 0 when nothing matches.
			return re.Match(txt).Length;
		}

		public bool Contains(string txt)
		{
			return re.Match(txt).Success;
		}
	}
}
