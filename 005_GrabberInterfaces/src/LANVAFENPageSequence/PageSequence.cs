using System;
using System.Collections;
namespace GrabberInterfaces
{
	namespace LANVAFENPageSequence
	{
		/// <summary>
		/// A stack where pages should be placed in
		/// </summary>
		public class PageSequence : Stack
		{
			/// <summary>
			/// Pages that arrived before their predecessor wait here until the page whose
			/// NextCacheKey matches them is pushed.
			/// </summary>
			private ArrayList unqueuedList=new ArrayList();
			private object expected_lock=new object();
			private int expected;

			public int ExpectedTotalRowsCount
			{
				get{return expected;}
				set
				{
					// Only the setter takes the lock; the getter reads the field without it.
					lock(expected_lock)
					{expected=value;}
				}
			}
			public PageSequenceItem LastInQueue
			{
				// Returns null on an empty stack, so callers must check Count first.
				get{return (base.Count>0)?(PageSequenceItem)base.Peek():null;}
			}
			public PageSequenceItem FindPage(string cacheKey)
			{
				// Waiting pages are searched before the pushed ones; the first match by CacheKey
				// wins.
				foreach(PageSequenceItem psi in unqueuedList)
				{
					if(psi.CacheKey==cacheKey)
					{
						return psi;
					}
				}
				foreach(PageSequenceItem psi in this)
				{
					if(psi.CacheKey==cacheKey)
					{
						return psi;
					}
				}
				return null;
			}
			#region properties
			/// <summary>
			/// Determines whether queue is to contain more pages
			/// </summary>
			/// <remarks>
			/// if there's at least one item on unqueued list waiting to be added or the top item on the queue list has a next page uri set
			/// </remarks>
			public bool ExpectsMorePages
			{
				// On an empty sequence with nothing waiting, LastInQueue is null and this throws.
				get{return unqueuedList.Count>0 || LastInQueue.NextPageURI!=null; }
			}
			#endregion properties
			/// <summary>
			/// Adds the given PageSequenceItem to the Stack and assigns it to this sequence
			/// </summary>
			public void Add(PageSequenceItem p)
			{
				lock(base.SyncRoot)
				{
					// The first page is always accepted; after that a page is pushed only if the
					// top page has a next URI and its NextCacheKey equals this page's CacheKey.
					if(this.Count==0 || LastInQueue.NextPageURI!=null && LastInQueue.NextCacheKey==p.CacheKey)
					{
						// Null for the first page, since LastInQueue is null on an empty stack.
						p.PreviousPage=LastInQueue;
						this.Push(p);
						// Each waiting page is retried after a push; a page that still does not
						// fit goes back onto the waiting list through Add. A page pushed by the
						// nested Add retries the list itself, which may leave it shorter than i.
						for(int i=this.unqueuedList.Count-1; i>-1;i--)
						{
							if(i>=this.unqueuedList.Count)
								continue;
							PageSequenceItem p2=(PageSequenceItem)this.unqueuedList[i];
							this.unqueuedList.RemoveAt(i);
							// The recursive call re-enters the SyncRoot lock on the same thread,
							// which Monitor allows.
							this.Add(p2);
						}
					}
					else if(!this.unqueuedList.Contains(p))
					{
						lock(this.unqueuedList.SyncRoot)
						{
							this.unqueuedList.Add(p);
						}
					}
				}
				// Set whether the page was pushed or left waiting.
				p.Sequence=this;
			}


			/// <summary>
			/// Number of rows already grabbed
			/// </summary>
			public int RowsCount
			{
				get
				{
					int c=0;
					// Counts only pushed pages; rows of waiting pages are not included.
					foreach(PageSequenceItem p in this)
					{
						if(p.GrabResults!=null)
						{
							lock(p.GrabResults.SyncRoot)
							{
								c+=p.GrabResults.CatchedTable.Length;
							}
						}
					}
					return c;
				}
			}

			#region Constructors 
			public PageSequence()
			{
			}
			#endregion Constructors
		}

	}
}
