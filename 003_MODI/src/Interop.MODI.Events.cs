/*
 * Declares the COM interop types through which an imaging component raises events to .NET code.
 * Coclass interfaces let `new` on the interface create the component class behind it. Event
 * interfaces let the runtime turn a .NET event subscription into a connection-point advise through
 * the provider class named in ComEventInterface. The partial provider classes here implement those
 * event interfaces explicitly, forwarding each add and remove to add_ and remove_ methods that the
 * rest of each class declares. FHidden and ComVisible(false) keep the event interfaces out of what
 * COM sees.
 */
namespace MODI
{
    using System.Runtime.InteropServices;

    /// <summary>
    /// Coclass interfaces: each carries the Guid of its class's default interface, and CoClass lets
    /// "new Document()" create the DocumentClass behind it.
    /// </summary>
    [Guid("D4073843-A58A-469A-A8E2-CFF3FF77EE4E"), CoClass(typeof(DocumentClass)), ComImport]
    public interface Document : IDocument, _IDocumentEvents_Event
    {
    }

    /// <summary>
    /// Image also takes _IImageEvents_Event, which declares no events, so it offers nothing to
    /// subscribe to.
    /// </summary>
    [Guid("AC0D48A6-886D-4EB5-A8A1-093D60B9A84A"), CoClass(typeof(ImageClass)), ComImport]
    public interface Image : IImage, _IImageEvents_Event
    {
    }

    /// <summary>
    /// Images, MiDocSearch, MiRects, MiSelectRects and Words are not joined to any event interface,
    /// so they expose no .NET events.
    /// </summary>
    [Guid("77096557-54CA-45C8-81C9-E70C2ABAA0FB"), CoClass(typeof(ImagesClass)), ComImport]
    public interface Images : IImages
    {
    }

    [Guid("BC06ED64-A40C-4FB4-A660-AC6DBC752292"), CoClass(typeof(MiDocSearchClass)), ComImport]
    public interface MiDocSearch : IMiDocSearch
    {
    }

    [Guid("F958524A-8422-4B07-B69E-199F2421ED89"), CoClass(typeof(MiDocViewClass)), ComImport]
    public interface MiDocView : IMiDocView, _IMiDocViewEvents_Event
    {
    }

    [Guid("895C88A9-8598-44CC-91C4-8010AE2475EB"), CoClass(typeof(MiRectsClass)), ComImport]
    public interface MiRects : IMiRects
    {
    }

    [Guid("3A1E1B7A-C041-4DDC-BF3B-042A0B95B82B"), CoClass(typeof(MiSelectRectsClass)), ComImport]
    public interface MiSelectRects : IMiSelectRects
    {
    }

    [Guid("D8363824-4B07-423B-8803-49B470434F3D"), CoClass(typeof(WordsClass)), ComImport]
    public interface Words : IWords
    {
    }

    /// <summary>
    /// The image raises no events, so its dispinterface and event interface are empty.
    /// </summary>
    [Guid("99F3A122-448F-4D36-8243-48BFE32D50B2"), InterfaceType(ComInterfaceType.InterfaceIsIDispatch), TypeLibType(TypeLibTypeFlags.FDispatchable), ComImport]
    public interface _IImageEvents
    {
    }

    /// <summary>
    /// Event interfaces: the runtime hands a subscription to the provider named here, which
    /// advises a sink on the component's connection point.
    /// </summary>
    [ComEventInterface(typeof(_IImageEvents), typeof(_IImageEvents_EventProvider)), TypeLibType(TypeLibTypeFlags.FHidden), ComVisible(false)]
    public interface _IImageEvents_Event
    {
    }

    /// <summary>
    /// The document exposes a single event, OCR progress.
    /// </summary>
    [ComEventInterface(typeof(_IDocumentEvents), typeof(_IDocumentEvents_EventProvider)), TypeLibType(TypeLibTypeFlags.FHidden), ComVisible(false)]
    public interface _IDocumentEvents_Event
    {
        event _IDocumentEvents_OnOCRProgressEventHandler OnOCRProgress;
    }

    /// <summary>
    /// Each of these seven event names must have a matching add_ and remove_ pair on the provider,
    /// which the explicit implementations below call.
    /// </summary>
    [ComEventInterface(typeof(_IMiDocViewEvents), typeof(_IMiDocViewEvents_EventProvider)), TypeLibType(TypeLibTypeFlags.FHidden), ComVisible(false)]
    public interface _IMiDocViewEvents_Event
    {
        event _IMiDocViewEvents_FitmodeChangedEventHandler FitmodeChanged;
        event _IMiDocViewEvents_ScaleChangedEventHandler ScaleChanged;
        event _IMiDocViewEvents_SelectionChangedEventHandler SelectionChanged;
        event _IMiDocViewEvents_PageChangedEventHandler PageChanged;
        event _IMiDocViewEvents_PageCountChangedEventHandler PageCountChanged;
        event _IMiDocViewEvents_CurPageNumChangedEventHandler CurPageNumChanged;
        event _IMiDocViewEvents_VisibleRectChangedEventHandler VisibleRectChanged;
    }

    internal sealed partial class _IDocumentEvents_EventProvider
    {
        /// <summary>
        /// The implementation is explicit, so the event is reached only through the interface,
        /// which is how the runtime's subscription arrives; both accessors forward without any
        /// other work.
        /// </summary>
        event _IDocumentEvents_OnOCRProgressEventHandler _IDocumentEvents_Event.OnOCRProgress { add { add_OnOCRProgress(value); } remove { remove_OnOCRProgress(value); } }
    }

    internal sealed partial class _IMiDocViewEvents_EventProvider
    {
        /// <summary>
        /// The same forwarding is repeated for each viewer event, and it compiles only if each add_
        /// and remove_ method exists with that handler type.
        /// </summary>
        event _IMiDocViewEvents_FitmodeChangedEventHandler _IMiDocViewEvents_Event.FitmodeChanged { add { add_FitmodeChanged(value); } remove { remove_FitmodeChanged(value); } }
        event _IMiDocViewEvents_ScaleChangedEventHandler _IMiDocViewEvents_Event.ScaleChanged { add { add_ScaleChanged(value); } remove { remove_ScaleChanged(value); } }
        event _IMiDocViewEvents_SelectionChangedEventHandler _IMiDocViewEvents_Event.SelectionChanged { add { add_SelectionChanged(value); } remove { remove_SelectionChanged(value); } }
        event _IMiDocViewEvents_PageChangedEventHandler _IMiDocViewEvents_Event.PageChanged { add { add_PageChanged(value); } remove { remove_PageChanged(value); } }
        event _IMiDocViewEvents_PageCountChangedEventHandler _IMiDocViewEvents_Event.PageCountChanged { add { add_PageCountChanged(value); } remove { remove_PageCountChanged(value); } }
        event _IMiDocViewEvents_CurPageNumChangedEventHandler _IMiDocViewEvents_Event.CurPageNumChanged { add { add_CurPageNumChanged(value); } remove { remove_CurPageNumChanged(value); } }
        event _IMiDocViewEvents_VisibleRectChangedEventHandler _IMiDocViewEvents_Event.VisibleRectChanged { add { add_VisibleRectChanged(value); } remove { remove_VisibleRectChanged(value); } }
    }
}
