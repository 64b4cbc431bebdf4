/*
 * Connects .NET handlers for OnOCRProgress to a COM object's _IDocumentEvents connection point.
 * The connection point is looked up lazily on the first add, and each added handler gets its own
 * sink, advised separately. Removing the last sink releases the connection point, so a later add
 * looks it up again. Every add and remove locks on the provider instance.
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
	internal sealed partial class _IDocumentEvents_EventProvider : _IDocumentEvents_Event, IDisposable
	{
		private IConnectionPointContainer m_ConnectionPointContainer;

		/// <summary>
		/// Sinks currently advised, in subscription order. The list is null until the first add and
		/// becomes null again after the last remove.
		/// </summary>
		private ArrayList m_aEventSinkHelpers;

		private IConnectionPoint m_ConnectionPoint;

		private void Init()
		{
			IConnectionPoint ppCP;
			Guid riid = typeof(_IDocumentEvents).GUID;
			m_ConnectionPointContainer.FindConnectionPoint(ref riid, out ppCP);
			m_ConnectionPoint = ppCP;
			m_aEventSinkHelpers = new ArrayList();
		}

		public void add_OnOCRProgress(_IDocumentEvents_OnOCRProgressEventHandler h)
		{
			Monitor.Enter(this);
			try
			{
				if (m_ConnectionPoint == null)
				{
					Init();
				}
				_IDocumentEvents_SinkHelper sinkHelper = new _IDocumentEvents_SinkHelper();
				int pdwCookie = 0;
				m_ConnectionPoint.Advise(sinkHelper, out pdwCookie);
				sinkHelper.m_dwCookie = pdwCookie;
				sinkHelper.m_OnOCRProgressDelegate = h;
				m_aEventSinkHelpers.Add(sinkHelper);
			}
			finally
			{
				Monitor.Exit(this);
			}
		}

		public void remove_OnOCRProgress(_IDocumentEvents_OnOCRProgressEventHandler h)
		{
			Monitor.Enter(this);
			try
			{
				if (m_aEventSinkHelpers != null)
				{
					int count = m_aEventSinkHelpers.Count;
					for (int i = 0; i < count; i++)
					{
						_IDocumentEvents_SinkHelper sinkHelper = (_IDocumentEvents_SinkHelper)m_aEventSinkHelpers[i];
						// Only the first sink whose delegate equals h is unadvised, so a handler
						// added twice needs two removes. A null or unknown h removes nothing.
						if (sinkHelper.m_OnOCRProgressDelegate != null && sinkHelper.m_OnOCRProgressDelegate.Equals(h))
						{
							m_aEventSinkHelpers.RemoveAt(i);
							m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
							// count was read before RemoveAt, so a value of 1 means the list is
							// now empty.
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

		public _IDocumentEvents_EventProvider(object container)
		{
			m_ConnectionPointContainer = (IConnectionPointContainer)container;
		}

		public void Dispose()
		{
			typeof(object).GetMethod("Finalize", BindingFlags.Instance | BindingFlags.NonPublic).Invoke(this, null);
			GC.SuppressFinalize(this);
		}
	}
}
