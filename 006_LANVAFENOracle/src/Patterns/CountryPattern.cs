using System;
using System.Collections;

namespace LANVAFENOracle.Patterns
{
	public class CountryPattern : IHTMPattern
	{
		private string[] countries;

		public string Search(string txt)
		{
			string ris="";
			// The list is upper-case, so upper-casing the text makes the search ignore case. Any
			// substring counts: "USA" is found inside "JERUSALEM".
			string txt2=txt.ToUpper();

			foreach(string c in countries)
				if(txt2.IndexOf(c)>=0)
				{
					// The first entry in list order wins, not the earliest position in the text.
					ris=c;
					break;
				}
			return ris;
		}

		public string[] Scan(string txt)
		{
			ArrayList ar=new ArrayList();
			string txt2=txt.ToUpper();
			foreach(string c in countries)
				if(txt2.IndexOf(c)>=0)
				{
					ar.Add(c);
				}
			return (string[])ar.ToArray(typeof(string));		}

		public int Count(string txt)
		{
			int ris=0;
			string txt2=txt.ToUpper();
			// Each country counts once, however often it appears.
			foreach(string c in countries)
				if(txt2.IndexOf(c)>=0)
				{
					ris++;
				}
			return ris;		
		}

		public bool Contains(string txt)
		{
			// Search returns "" on no hit.
			return Search(txt)!=string.Empty;		
		}

		public CountryPattern(cultures culture)
		{
			switch (culture)
			{
				case cultures.italian:
					break;
				case cultures.german:
					break;
				default:
					countries=new string[]{"CANADA","USA","ITALY"};
					break;
			}
		}
	}
}
