/*
 * Receives OnOCRProgress callbacks from the COM object and forwards each one to a single stored
 * delegate. Cancel is passed by reference, so whatever the handler sets reaches the caller.
 */
namespace MODI
{
	[System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.None)]
	[System.Runtime.InteropServices.TypeLibType(System.Runtime.InteropServices.TypeLibTypeFlags.FHidden)]
	public sealed class _IDocumentEvents_SinkHelper : _IDocumentEvents
	{
		public _IDocumentEvents_OnOCRProgressEventHandler m_OnOCRProgressDelegate;
		public int m_dwCookie;

		public void OnOCRProgress(int OCRProgress, ref bool Cancel)
		{
			// A sink with no delegate ignores the callback.
			if (m_OnOCRProgressDelegate != null)
			{
				m_OnOCRProgressDelegate(OCRProgress, ref Cancel);
			}
		}

		internal _IDocumentEvents_SinkHelper()
		{
			m_dwCookie = 0;
			m_OnOCRProgressDelegate = null;
		}
	}
}
