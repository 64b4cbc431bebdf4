/*
 * Delegate types for the events raised by iScriptlet and iiScriptlet: a next page was found, a row
 * was extracted, analysis failed, status changed, and threads ran out.
 */
using System;
namespace GrabberInterfaces
{

	#region delegate declarations
	public delegate void Del_eventNextPage(GrabberInterfaces.LANVAFENPageSequence.PageSequenceItem sequenceItem, string nextPageUrl, int totalN, RequestParams nextPageRequestParams);
	public delegate void Del_message(string message);
	public delegate void Del_errorAnalysing(Exception ex, string strInfo);
	public delegate void Del_addRow(string[] values, string category, string cacheKey);
	public delegate void Del_outOfThreads();
	#endregion delegate declarations

}
