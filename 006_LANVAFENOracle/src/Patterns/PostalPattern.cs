/*
 * Finds postal codes in text with a regex that the constructor builds for the given culture. The
 * regex field is static, so all instances share it.
 */
using System.Text.RegularExpressions;

namespace LANVAFENOracle.Patterns
{
	/// <summary>
	/// Summary description for PostalPattern.
	/// </summary>
	public class PostalPattern : IHTMPattern
	{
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

		public PostalPattern(cultures culture)
		{
			switch (culture)
			{
				case cultures.italian:
					break;
				case cultures.german:
					break;
				default:
					// Matches three characters, an optional space or hyphen, then three more, as
					// in "A1B 2C3". Because \w also accepts digits and underscores, "123 456"
					// matches too.
					re=new Regex(@"[\w]{1}[\d]{1}[\w]{1}(\-| |){1}[\d]{1}[\w]{1}[\d]{1}", RegexOptions.IgnoreCase|RegexOptions.Compiled|RegexOptions.Multiline);
					break;
			}
		}

	}
}
