/*
 * Declares the document viewer's outgoing event interface: seven parameterless notifications, each
 * with a fixed dispatch number, and one parameterless void delegate for each notification. An
 * event sink implements the interface so the viewer can call it through IDispatch, and the
 * delegates give .NET handlers a matching signature. None of the notifications carries data; each
 * only signals that something changed.
 */
namespace MODI
{
    /// <summary>
    /// COM dispatch interface: the viewer raises these events through IDispatch::Invoke, so the
    /// Guid and DispIds must match the type library exactly or events will never arrive.
    /// </summary>
    [System.Runtime.InteropServices.ComImport()]
    [System.Runtime.InteropServices.InterfaceType(System.Runtime.InteropServices.ComInterfaceType.InterfaceIsIDispatch)]
    [System.Runtime.InteropServices.Guid("9028B775-EC59-4118-862A-EFDEAF5955A4")]
    [System.Runtime.InteropServices.TypeLibType(System.Runtime.InteropServices.TypeLibTypeFlags.FDispatchable)]
    public interface _IMiDocViewEvents
    {
        /// <summary>
        /// Calls are dispatched by DispId, not by name or declaration order. Renumbering a member
        /// would route a notification to the wrong method, while reordering the members changes
        /// nothing.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(1)]
        void FitmodeChanged();

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(2)]
        void ScaleChanged();

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(3)]
        void SelectionChanged();

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(4)]
        void PageChanged();

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(5)]
        void PageCountChanged();

        /// <summary>
        /// This has DispId 6 and PageChanged has DispId 4, so the two arrive as separate
        /// notifications.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(6)]
        void CurPageNumChanged();

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(7)]
        void VisibleRectChanged();
    }

    /// <summary>
    /// ComVisible(false) keeps these delegate types out of anything exported to COM, so only .NET
    /// subscribers use them.
    /// </summary>
    [System.Runtime.InteropServices.ComVisible(false)]
    public delegate void _IMiDocViewEvents_CurPageNumChangedEventHandler();

    [System.Runtime.InteropServices.ComVisible(false)]
    public delegate void _IMiDocViewEvents_FitmodeChangedEventHandler();

    [System.Runtime.InteropServices.ComVisible(false)]
    public delegate void _IMiDocViewEvents_PageChangedEventHandler();

    [System.Runtime.InteropServices.ComVisible(false)]
    public delegate void _IMiDocViewEvents_PageCountChangedEventHandler();

    [System.Runtime.InteropServices.ComVisible(false)]
    public delegate void _IMiDocViewEvents_ScaleChangedEventHandler();

    [System.Runtime.InteropServices.ComVisible(false)]
    public delegate void _IMiDocViewEvents_SelectionChangedEventHandler();

    /// <summary>
    /// Like the other six, this delegate mirrors its interface method with no parameters and no
    /// return value, so adding arguments here would break the match.
    /// </summary>
    [System.Runtime.InteropServices.ComVisible(false)]
    public delegate void _IMiDocViewEvents_VisibleRectChangedEventHandler();
}
