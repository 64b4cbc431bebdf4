/*
 * Finds country names in text by upper-casing it and checking each name from a list the
 * constructor picks by culture. Search, Scan and Count walk that list in order, and Contains
 * reuses Search, where an empty string means no hit.
 */
using System;
using System.Collections;

namespace LANVAFENOracle.Patterns
{
	public class CountryPattern : IHTMPattern
	{
		private string[] countries;

		public string Search(string txt)
		{
			string result="";
			string upperText=txt.ToUpper();

			// Matching is by plain substring, so "USA" is also found inside "JERUSALEM".
			foreach(string c in countries)
				if(upperText.IndexOf(c)>=0)
				{
					// List order decides the result, not position in the text: for "Italy and
					// Canada" this returns CANADA.
					result=c;
					break;
				}
			return result;
		}

		public string[] Scan(string txt)
		{
			ArrayList found=new ArrayList();
			string upperText=txt.ToUpper();
			foreach(string c in countries)
				if(upperText.IndexOf(c)>=0)
				{
					found.Add(c);
				}
			return (string[])found.ToArray(typeof(string));		}

		public int Count(string txt)
		{
			int result=0;
			string upperText=txt.ToUpper();
			foreach(string c in countries)
				if(upperText.IndexOf(c)>=0)
				{
					// Counts distinct names found, not occurrences: "USA, USA" gives 1.
					result++;
				}
			return result;		
		}

		public bool Contains(string txt)
		{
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
