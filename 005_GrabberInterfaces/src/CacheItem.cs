/*
 * Holds the rows grabbed from one page, each stored as a string array with the category first and
 * the row's values after it, plus the next page's url and request parameters. Add writes under the
 * row list's SyncRoot, which PageSequence.RowsCount also locks while reading CatchedTable.
 */
using System;
using System.Collections;


namespace GrabberInterfaces
{
	/// <summary>
	/// An entrance in the cache which links url with its content
	/// </summary>
	[Serializable]
	public class CacheItem
	{
		private ArrayList catcheItemArray;
		private object urlLock=new object();
		private Uri url;
		private RequestParams reqvParams;


		public object SyncRoot
		{
			get{return catcheItemArray.SyncRoot;}
		}


		public string[][] CatchedTable
		{
			// ToArray copies the row references into a new string[][] snapshot, so later Add calls
			// do not show up in a table already returned.
			get{return (string[][])catcheItemArray.ToArray(typeof(string[]));}
		}

		public Uri NextPageUrl
		{
			get{return url;}
			set{lock(urlLock){url=value;}}
		}

		public RequestParams RequestParams
		{
			get{return reqvParams;}
			set{reqvParams=value;}
		}
		public void Add(string category, string[] values)
		{
			string[] s;
			lock(catcheItemArray.SyncRoot)
			{
				// For example, category "A" with values {"x","y"} is stored as {"A","x","y"}.
				s=new string[values.Length+1];
				values.CopyTo(s,1);
				s[0]=category;
				catcheItemArray.Add(s);
			}
		}
		public string GetCategory(int index)
		{return ((string[])catcheItemArray[index])[0];}

		/// <summary>
		/// GetValues removes the category by copying elements 1 to the end, while GetCategory reads
		/// element 0.
		/// </summary>
		public string[] GetValues(int index)
		{
			string[] input=(string[])catcheItemArray[index];
			int l=input.Length-1;
			string[] s=new string[l];
			for(int i=0;i<l;i++)
			{s[i]=input[i+1];}
			return s;
		}


		public CacheItem()
		{
			this.catcheItemArray=new ArrayList();
			this.url=null;
			this.reqvParams=null;
		}
	}
}
