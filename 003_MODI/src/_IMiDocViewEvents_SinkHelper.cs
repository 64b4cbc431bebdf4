/*
 * Receives _IMiDocViewEvents callbacks from the COM object and forwards each one to its matching
 * delegate field. The event provider sets one field per sink, so each sink it creates forwards one
 * event kind and does nothing for the other six. m_dwCookie holds the Advise cookie that the
 * provider later passes to Unadvise.
 */
namespace MODI
{
	[System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.None)]
	[System.Runtime.InteropServices.TypeLibType(System.Runtime.InteropServices.TypeLibTypeFlags.FHidden)]
	public sealed class _IMiDocViewEvents_SinkHelper : _IMiDocViewEvents
	{
		public _IMiDocViewEvents_FitmodeChangedEventHandler m_FitmodeChangedDelegate;
		public _IMiDocViewEvents_ScaleChangedEventHandler m_ScaleChangedDelegate;
		public _IMiDocViewEvents_SelectionChangedEventHandler m_SelectionChangedDelegate;
		public _IMiDocViewEvents_PageChangedEventHandler m_PageChangedDelegate;
		public _IMiDocViewEvents_PageCountChangedEventHandler m_PageCountChangedDelegate;
		public _IMiDocViewEvents_CurPageNumChangedEventHandler m_CurPageNumChangedDelegate;
		public _IMiDocViewEvents_VisibleRectChangedEventHandler m_VisibleRectChangedDelegate;
		/// <summary>
		/// Set by the provider right after Advise succeeds.
		/// </summary>
		public int m_dwCookie;

		/// <summary>
		/// The callbacks take no arguments, so a handler learns only that the event occurred, not
		/// the new value.
		/// </summary>
		public void FitmodeChanged()
		{
			if (m_FitmodeChangedDelegate != null)
			{
				m_FitmodeChangedDelegate();
			}
		}

		public void ScaleChanged()
		{
			if (m_ScaleChangedDelegate != null)
			{
				m_ScaleChangedDelegate();
			}
		}

		public void SelectionChanged()
		{
			if (m_SelectionChangedDelegate != null)
			{
				m_SelectionChangedDelegate();
			}
		}

		public void PageChanged()
		{
			if (m_PageChangedDelegate != null)
			{
				m_PageChangedDelegate();
			}
		}

		public void PageCountChanged()
		{
			if (m_PageCountChangedDelegate != null)
			{
				m_PageCountChangedDelegate();
			}
		}

		public void CurPageNumChanged()
		{
			if (m_CurPageNumChangedDelegate != null)
			{
				m_CurPageNumChangedDelegate();
			}
		}

		public void VisibleRectChanged()
		{
			if (m_VisibleRectChangedDelegate != null)
			{
				m_VisibleRectChangedDelegate();
			}
		}

		/// <summary>
		/// Every field starts null and the cookie starts at 0, so a sink advised before its
		/// delegate is stored ignores callbacks.
		/// </summary>
		internal _IMiDocViewEvents_SinkHelper()
		{
			m_dwCookie = 0;
			m_FitmodeChangedDelegate = null;
			m_ScaleChangedDelegate = null;
			m_SelectionChangedDelegate = null;
			m_PageChangedDelegate = null;
			m_PageCountChangedDelegate = null;
			m_CurPageNumChangedDelegate = null;
			m_VisibleRectChangedDelegate = null;
		}
	}
}
