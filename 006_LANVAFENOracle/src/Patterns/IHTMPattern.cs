namespace LANVAFENOracle.Patterns
{
	/// <summary>
	/// Summary description for IHTMPattern.
	/// </summary>
	public interface IHTMPattern
	{
		/// <summary>
		/// Search returns "" when nothing is found, and Contains tests for that.
		/// </summary>
		string Search(string txt);
		string[] Scan(string txt);
		int Count(string txt);
		bool Contains(string txt);
	}

	public enum cultures:byte{english,italian,german};

}
