/*
 * Connects .NET handlers for the seven view events of _IMiDocViewEvents to a COM object's
 * connection point. All seven event kinds share one connection point and one sink list. Every add
 * creates its own _IMiDocViewEvents_SinkHelper with a single delegate field set and advises it, so
 * the component calls every sink for each event, and each sink ignores the events it has no
 * delegate for. The connection point is found on the first add and released when the last sink of
 * any kind is removed. Each add and remove locks on the provider instance.
 */
using System;
using System.Collections;
using System.Reflection;
using System.Runtime;
using System.Runtime.InteropServices;
using System.Runtime.InteropServices.ComTypes;
using System.Threading;

namespace MODI
{
	internal sealed partial class _IMiDocViewEvents_EventProvider : _IMiDocViewEvents_Event, IDisposable
	{
		private IConnectionPointContainer m_ConnectionPointContainer;

		/// <summary>
		/// Sinks of every event kind, in subscription order. The list is null until Init and again
		/// once the last sink is removed, and the remove methods test that null before searching.
		/// </summary>
		private ArrayList m_aEventSinkHelpers;

		private IConnectionPoint m_ConnectionPoint;

		/// <summary>
		/// Looks up the connection point for _IMiDocViewEvents and starts an empty sink list.
		/// Because the list is replaced, Init must run only while no sinks are held; the add
		/// methods ensure this by calling it only while the connection point is null.
		/// </summary>
		private void Init()
		{
			IConnectionPoint ppCP;
			// Interface ID of the event interface this provider connects to, which the component's
			// container exposes.
			Guid riid = typeof(_IMiDocViewEvents).GUID;
			m_ConnectionPointContainer.FindConnectionPoint(ref riid, out ppCP);
			m_ConnectionPoint = ppCP;
			m_aEventSinkHelpers = new ArrayList();
		}

		/// <summary>
		/// Creates a new sink for h even when h is already subscribed, so the same handler can be
		/// advised several times and then runs once per sink.
		/// </summary>
		public void add_FitmodeChanged(_IMiDocViewEvents_FitmodeChangedEventHandler h)
		{
			Monitor.Enter(this);
			try
			{
				if (m_ConnectionPoint == null)
				{
					Init();
				}
				_IMiDocViewEvents_SinkHelper sinkHelper = new _IMiDocViewEvents_SinkHelper();
				int pdwCookie = 0;
				// Advise hands the sink to the component and returns the cookie that Unadvise
				// needs later. If Advise throws, nothing is stored, and the finally block still
				// releases the lock.
				m_ConnectionPoint.Advise(sinkHelper, out pdwCookie);
				sinkHelper.m_dwCookie = pdwCookie;
				// Only this field is set, so this sink answers FitmodeChanged and does nothing for
				// the other six events.
				sinkHelper.m_FitmodeChangedDelegate = h;
				m_aEventSinkHelpers.Add(sinkHelper);
			}
			finally
			{
				Monitor.Exit(this);
			}
		}

		/// <summary>
		/// Finds the first sink whose FitmodeChanged delegate equals h, removes it from the list,
		/// unadvises it with its stored cookie and stops. Sinks of other kinds never match, because
		/// their FitmodeChanged field is null.
		/// </summary>
		public void remove_FitmodeChanged(_IMiDocViewEvents_FitmodeChangedEventHandler h)
		{
			Monitor.Enter(this);
			try
			{
				// A null list means no sinks are held, so removing before any add, or after the
				// last remove, does nothing.
				if (m_aEventSinkHelpers != null)
				{
					int count = m_aEventSinkHelpers.Count;
					for (int i = 0; i < count; i++)
					{
						_IMiDocViewEvents_SinkHelper sinkHelper = (_IMiDocViewEvents_SinkHelper)m_aEventSinkHelpers[i];
						if (sinkHelper.m_FitmodeChangedDelegate != null && sinkHelper.m_FitmodeChangedDelegate.Equals(h))
						{
							m_aEventSinkHelpers.RemoveAt(i);
							m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
							// count is the size before RemoveAt, so 1 means the list just became
							// empty. For example, with one FitmodeChanged sink and one
							// ScaleChanged sink held, the first remove sees 2 and keeps the
							// connection point, and the second sees 1 and releases it.
							if (count <= 1)
							{
								// Releasing the connection point and nulling both fields returns
								// the provider to its initial state, so the next add calls Init
								// again.
								Marshal.ReleaseComObject(m_ConnectionPoint);
								m_ConnectionPoint = null;
								m_aEventSinkHelpers = null;
							}
							break;
						}
					}
				}
			}
			finally
			{
				Monitor.Exit(this);
			}
		}

		public void add_ScaleChanged(_IMiDocViewEvents_ScaleChangedEventHandler h)
		{
			Monitor.Enter(this);
			try
			{
				if (m_ConnectionPoint == null)
				{
					Init();
				}
				_IMiDocViewEvents_SinkHelper sinkHelper = new _IMiDocViewEvents_SinkHelper();
				int pdwCookie = 0;
				m_ConnectionPoint.Advise(sinkHelper, out pdwCookie);
				sinkHelper.m_dwCookie = pdwCookie;
				sinkHelper.m_ScaleChangedDelegate = h;
				m_aEventSinkHelpers.Add(sinkHelper);
			}
			finally
			{
				Monitor.Exit(this);
			}
		}

		/// <summary>
		/// Matches on the ScaleChanged field only, so a delegate registered for another event is
		/// not removed here, even if it is the same delegate.
		/// </summary>
		public void remove_ScaleChanged(_IMiDocViewEvents_ScaleChangedEventHandler h)
		{
			Monitor.Enter(this);
			try
			{
				if (m_aEventSinkHelpers != null)
				{
					int count = m_aEventSinkHelpers.Count;
					for (int i = 0; i < count; i++)
					{
						_IMiDocViewEvents_SinkHelper sinkHelper = (_IMiDocViewEvents_SinkHelper)m_aEventSinkHelpers[i];
						if (sinkHelper.m_ScaleChangedDelegate != null && sinkHelper.m_ScaleChangedDelegate.Equals(h))
						{
							m_aEventSinkHelpers.RemoveAt(i);
							m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
							if (count <= 1)
							{
								Marshal.ReleaseComObject(m_ConnectionPoint);
								m_ConnectionPoint = null;
								m_aEventSinkHelpers = null;
							}
							break;
						}
					}
				}
			}
			finally
			{
				Monitor.Exit(this);
			}
		}

		public void add_SelectionChanged(_IMiDocViewEvents_SelectionChangedEventHandler h)
		{
			Monitor.Enter(this);
			try
			{
				if (m_ConnectionPoint == null)
				{
					Init();
				}
				_IMiDocViewEvents_SinkHelper sinkHelper = new _IMiDocViewEvents_SinkHelper();
				int pdwCookie = 0;
				m_ConnectionPoint.Advise(sinkHelper, out pdwCookie);
				sinkHelper.m_dwCookie = pdwCookie;
				sinkHelper.m_SelectionChangedDelegate = h;
				m_aEventSinkHelpers.Add(sinkHelper);
			}
			finally
			{
				Monitor.Exit(this);
			}
		}

		public void remove_SelectionChanged(_IMiDocViewEvents_SelectionChangedEventHandler h)
		{
			Monitor.Enter(this);
			try
			{
				if (m_aEventSinkHelpers != null)
				{
					int count = m_aEventSinkHelpers.Count;
					for (int i = 0; i < count; i++)
					{
						_IMiDocViewEvents_SinkHelper sinkHelper = (_IMiDocViewEvents_SinkHelper)m_aEventSinkHelpers[i];
						if (sinkHelper.m_SelectionChangedDelegate != null && sinkHelper.m_SelectionChangedDelegate.Equals(h))
						{
							m_aEventSinkHelpers.RemoveAt(i);
							m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
							if (count <= 1)
							{
								Marshal.ReleaseComObject(m_ConnectionPoint);
								m_ConnectionPoint = null;
								m_aEventSinkHelpers = null;
							}
							break;
						}
					}
				}
			}
			finally
			{
				Monitor.Exit(this);
			}
		}

		public void add_PageChanged(_IMiDocViewEvents_PageChangedEventHandler h)
		{
			Monitor.Enter(this);
			try
			{
				if (m_ConnectionPoint == null)
				{
					Init();
				}
				_IMiDocViewEvents_SinkHelper sinkHelper = new _IMiDocViewEvents_SinkHelper();
				int pdwCookie = 0;
				m_ConnectionPoint.Advise(sinkHelper, out pdwCookie);
				sinkHelper.m_dwCookie = pdwCookie;
				sinkHelper.m_PageChangedDelegate = h;
				m_aEventSinkHelpers.Add(sinkHelper);
			}
			finally
			{
				Monitor.Exit(this);
			}
		}

		/// <summary>
		/// Delegate equality compares target and method, so a new delegate built from the same
		/// method on the same object still matches the one that was added.
		/// </summary>
		public void remove_PageChanged(_IMiDocViewEvents_PageChangedEventHandler h)
		{
			Monitor.Enter(this);
			try
			{
				if (m_aEventSinkHelpers != null)
				{
					int count = m_aEventSinkHelpers.Count;
					for (int i = 0; i < count; i++)
					{
						_IMiDocViewEvents_SinkHelper sinkHelper = (_IMiDocViewEvents_SinkHelper)m_aEventSinkHelpers[i];
						if (sinkHelper.m_PageChangedDelegate != null && sinkHelper.m_PageChangedDelegate.Equals(h))
						{
							m_aEventSinkHelpers.RemoveAt(i);
							m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
							if (count <= 1)
							{
								Marshal.ReleaseComObject(m_ConnectionPoint);
								m_ConnectionPoint = null;
								m_aEventSinkHelpers = null;
							}
							break;
						}
					}
				}
			}
			finally
			{
				Monitor.Exit(this);
			}
		}

		/// <summary>
		/// Locks on this, so the call is serialized with every other add and remove on the
		/// provider, whatever the event kind.
		/// </summary>
		public void add_PageCountChanged(_IMiDocViewEvents_PageCountChangedEventHandler h)
		{
			Monitor.Enter(this);
			try
			{
				if (m_ConnectionPoint == null)
				{
					Init();
				}
				_IMiDocViewEvents_SinkHelper sinkHelper = new _IMiDocViewEvents_SinkHelper();
				int pdwCookie = 0;
				m_ConnectionPoint.Advise(sinkHelper, out pdwCookie);
				sinkHelper.m_dwCookie = pdwCookie;
				sinkHelper.m_PageCountChangedDelegate = h;
				m_aEventSinkHelpers.Add(sinkHelper);
			}
			finally
			{
				Monitor.Exit(this);
			}
		}

		/// <summary>
		/// The loop stops right after RemoveAt, so the shifted indexes and the stale count are
		/// never used.
		/// </summary>
		public void remove_PageCountChanged(_IMiDocViewEvents_PageCountChangedEventHandler h)
		{
			Monitor.Enter(this);
			try
			{
				if (m_aEventSinkHelpers != null)
				{
					int count = m_aEventSinkHelpers.Count;
					for (int i = 0; i < count; i++)
					{
						_IMiDocViewEvents_SinkHelper sinkHelper = (_IMiDocViewEvents_SinkHelper)m_aEventSinkHelpers[i];
						if (sinkHelper.m_PageCountChangedDelegate != null && sinkHelper.m_PageCountChangedDelegate.Equals(h))
						{
							m_aEventSinkHelpers.RemoveAt(i);
							m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
							if (count <= 1)
							{
								Marshal.ReleaseComObject(m_ConnectionPoint);
								m_ConnectionPoint = null;
								m_aEventSinkHelpers = null;
							}
							break;
						}
					}
				}
			}
			finally
			{
				Monitor.Exit(this);
			}
		}

		/// <summary>
		/// A null h is still advised. The sink then receives CurPageNumChanged, but its null check
		/// skips the call.
		/// </summary>
		public void add_CurPageNumChanged(_IMiDocViewEvents_CurPageNumChangedEventHandler h)
		{
			Monitor.Enter(this);
			try
			{
				if (m_ConnectionPoint == null)
				{
					Init();
				}
				_IMiDocViewEvents_SinkHelper sinkHelper = new _IMiDocViewEvents_SinkHelper();
				int pdwCookie = 0;
				m_ConnectionPoint.Advise(sinkHelper, out pdwCookie);
				sinkHelper.m_dwCookie = pdwCookie;
				sinkHelper.m_CurPageNumChangedDelegate = h;
				m_aEventSinkHelpers.Add(sinkHelper);
			}
			finally
			{
				Monitor.Exit(this);
			}
		}

		public void remove_CurPageNumChanged(_IMiDocViewEvents_CurPageNumChangedEventHandler h)
		{
			Monitor.Enter(this);
			try
			{
				if (m_aEventSinkHelpers != null)
				{
					int count = m_aEventSinkHelpers.Count;
					for (int i = 0; i < count; i++)
					{
						_IMiDocViewEvents_SinkHelper sinkHelper = (_IMiDocViewEvents_SinkHelper)m_aEventSinkHelpers[i];
						if (sinkHelper.m_CurPageNumChangedDelegate != null && sinkHelper.m_CurPageNumChangedDelegate.Equals(h))
						{
							m_aEventSinkHelpers.RemoveAt(i);
							m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
							if (count <= 1)
							{
								Marshal.ReleaseComObject(m_ConnectionPoint);
								m_ConnectionPoint = null;
								m_aEventSinkHelpers = null;
							}
							break;
						}
					}
				}
			}
			finally
			{
				Monitor.Exit(this);
			}
		}

		public void add_VisibleRectChanged(_IMiDocViewEvents_VisibleRectChangedEventHandler h)
		{
			Monitor.Enter(this);
			try
			{
				if (m_ConnectionPoint == null)
				{
					Init();
				}
				_IMiDocViewEvents_SinkHelper sinkHelper = new _IMiDocViewEvents_SinkHelper();
				int pdwCookie = 0;
				m_ConnectionPoint.Advise(sinkHelper, out pdwCookie);
				sinkHelper.m_dwCookie = pdwCookie;
				sinkHelper.m_VisibleRectChangedDelegate = h;
				m_aEventSinkHelpers.Add(sinkHelper);
			}
			finally
			{
				Monitor.Exit(this);
			}
		}

		public void remove_VisibleRectChanged(_IMiDocViewEvents_VisibleRectChangedEventHandler h)
		{
			Monitor.Enter(this);
			try
			{
				if (m_aEventSinkHelpers != null)
				{
					int count = m_aEventSinkHelpers.Count;
					for (int i = 0; i < count; i++)
					{
						_IMiDocViewEvents_SinkHelper sinkHelper = (_IMiDocViewEvents_SinkHelper)m_aEventSinkHelpers[i];
						if (sinkHelper.m_VisibleRectChangedDelegate != null && sinkHelper.m_VisibleRectChangedDelegate.Equals(h))
						{
							m_aEventSinkHelpers.RemoveAt(i);
							m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
							if (count <= 1)
							{
								Marshal.ReleaseComObject(m_ConnectionPoint);
								m_ConnectionPoint = null;
								m_aEventSinkHelpers = null;
							}
							break;
						}
					}
				}
			}
			finally
			{
				Monitor.Exit(this);
			}
		}

		/// <summary>
		/// Stores the container and nothing else, so no connection point is found until the first
		/// handler is added. The cast throws InvalidCastException for an object that is not a
		/// connection-point container.
		/// </summary>
		public _IMiDocViewEvents_EventProvider(object container)
		{
			m_ConnectionPointContainer = (IConnectionPointContainer)container;
		}

		/// <summary>
		/// Invokes the Finalize method declared on object through reflection. The call dispatches
		/// virtually to this instance's finalizer, and SuppressFinalize then keeps the garbage
		/// collector from running it again.
		/// </summary>
		public void Dispose()
		{
			typeof(object).GetMethod("Finalize", BindingFlags.Instance | BindingFlags.NonPublic).Invoke(this, null);
			GC.SuppressFinalize(this);
		}
	}
}
