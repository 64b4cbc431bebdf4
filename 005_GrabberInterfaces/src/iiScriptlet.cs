using System;
using System.Collections.Specialized;
using System.Reflection.Emit;
namespace GrabberInterfaces
{
	/// <summary>
	/// Common interface for scriptlets and the MetaGrabber
	/// </summary>
	public interface iiScriptlet:IDisposable
	{
		#region events
		/// <summary>
		/// Fires when a no more page is in the queue and all thread are finished or when all threads are finished
		/// </summary>
		event Del_outOfThreads OutOfThreads;

		/// <summary>
		/// fites when status of grabbing has changed, eg. when a new subaccount has been grabbed
		/// </summary>
		event Del_message StatusUpdate;
		#endregion events

		#region properties

		/// <summary>
		/// Read-only here, unlike the other string properties, which also have setters.
		/// </summary>
		string Province
		{
			get;
		}
		/// <summary>
		/// total number of calls according to the website
		/// </summary>
		string TotalN
		{
			// Kept as a string, so callers must parse it to compare it with row counts.
			get;set;
		}
		/// <summary>
		/// Status of grabbing
		/// </summary>
		string LastPrintedN
		{
			get;set;
		}
		/// <summary>
		/// Used by the scriptlet ancestor set and get the category
		/// </summary>
		string Category
		{
			get;set;
		}
		/// <summary>
		/// Parameters to give the scriptlet, which might rely on these parameters
		/// </summary>
		System.Collections.Specialized.NameValueCollection Param
		{
			// Scriptlets that rely on these parameters need them set before grabbing starts.
			get;set;
		}
		/// <summary>
		/// max number of threads the grabbing might spawn during grabbing
		/// </summary>
		byte ThreadsAllowed
		{get;set;}

		#endregion properties

		/// <summary>
		/// Stops grabbing
		/// </summary>
		void Stop();

		/// <summary>
		/// Number of Threads currently asking the server
		/// </summary>
		int OpenThreadsCount
		{
			// Compared against ThreadsAllowed, so it should not exceed 255.
			get;
		}

	}
}
