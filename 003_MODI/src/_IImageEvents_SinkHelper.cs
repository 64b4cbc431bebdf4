/*
 * A hidden _IImageEvents sink that carries only the cookie returned by Advise, which starts at
 * zero.
 */
namespace MODI
{
	[System.Runtime.InteropServices.TypeLibType(System.Runtime.InteropServices.TypeLibTypeFlags.FHidden)]
	[System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.None)]
	public sealed class _IImageEvents_SinkHelper : _IImageEvents
	{
		public int m_dwCookie;

		internal _IImageEvents_SinkHelper()
		{
			m_dwCookie = 0;
		}
	}
}
