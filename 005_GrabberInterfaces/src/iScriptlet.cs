using System;
using System.Data;
using GrabberInterfaces.LANVAFENPageSequence;
namespace GrabberInterfaces
{
	/// <summary>
	/// Interface only for all scriptlets
	/// </summary>

	public interface iScriptlet:iiScriptlet
	{
		#region events
		/// <summary>
		/// Fired when an analysis of the current page shows that there is a next page
		/// </summary>
		event Del_eventNextPage EventNextPage;
		/// <summary>
		/// Fires when a new row is extracted from the given page
		/// </summary>
		event Del_addRow AddRow;

		/// <summary>
		/// Fires when error caused by one instance while grabbing
		/// </summary>
		event Del_errorAnalysing ErrorAnalysing;
		#endregion events
		#region constants
		/// <summary>
		/// Name of the website (not the server name)
		/// </summary>
		string SiteName { get; }
		/// <summary>
		/// for http references
		/// </summary>
		string SiteUrl { get; }
		/// <summary>
		/// Country designation
		/// </summary>
		string Country { get; }
		/// <summary>
		/// columns of the result DataTable
		/// </summary>
		DataColumn[] Columns { get; }
		#endregion constants
		/// <summary>
		/// Let the scriptlet change the url.  For example, change its file name to point to
		/// the first page.
		/// </summary>
		bool FinetuneUrl(Uri url, ref string strPage);

		/// <summary>
		/// Let the scriptlet has a look at the  data just before the real analyse happens, may be used to
		/// decide on one of the analysing components of it
		/// </summary>
		bool ResultUrl(Uri url, ref string strPage);
		/// <summary>
		/// Helps the grabber to recognize amd handle urls which point to more than one url
		/// </summary>
		string[] BatchUrl(ref string strPage, ref object parent);
		/// <summary>
		/// Gives the scriptlet the possibility to manipulate the RequestParams object before requesting the website
		/// </summary>
		void BeforeRetreavingHTML(RequestParams rparams);
		/// <summary>
		/// Entry point called once
		/// </summary>
		void StartGrabbing(string strPage, PageSequenceItem sequenceItem, ref object parent);


		/// <summary>
		/// No contract is documented for this member; implementers define its use.
		/// </summary>
		void AnaliseARecord();

		/// <summary>
		/// Analyse results, create urls for further pages to crawl
		/// </summary>
		void GoToNextPage(PageSequenceItem sequenceItem, ref string strPage, ref object parent);

	}
}
