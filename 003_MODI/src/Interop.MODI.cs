/*
 * Declares the managed bindings through which .NET code drives an unmanaged COM imaging component:
 * interfaces that fix each member's DispId and vtable slot, coclass types whose extern methods
 * forward straight to the COM object, enums passed through as plain integers, and an event
 * delegate. A search runs by handing a document, a pattern and VARIANT position values to
 * Initialize, then calling Search with a cancellation callback so that a selectable item comes
 * back through a ref parameter. Its Text, Words and GetSelectRects members expose the match. Every
 * collection here enumerates through the same custom marshaler, so managed code can use foreach
 * over COM enumerators.
 */
namespace MODI
{
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    /// <summary>
    /// Dual interface: members can be reached through the vtable or through IDispatch by DispId.
    /// Keep member order and DispIds as declared, because the runtime maps calls by position in the
    /// vtable.
    /// </summary>
    [Guid("77096557-54CA-45C8-81C9-E70C2ABAA0FB"), TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FDispatchable), ComImport]
    public interface IImages : System.Collections.IEnumerable
    {
        /// <summary>
        /// Both pages cross the boundary as IDispatch pointers, so they must be the component's own
        /// page objects and not arbitrary managed objects.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(2)]
        void Add([In, MarshalAs(UnmanagedType.IDispatch)] object Page, [In, MarshalAs(UnmanagedType.IDispatch)] object BeforePage);
        /// <summary>
        /// DispId -4 is the standard COM new-enumerator id. The custom marshaler wraps the returned
        /// IEnumVARIANT in a managed IEnumerator, and new hides IEnumerable.GetEnumerator so that
        /// foreach goes through this COM slot. The marshaler is named by a full assembly string
        /// that is resolved at run time, so that text must stay exact.
        /// </summary>
        [DispId(-4), MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
        new System.Collections.IEnumerator GetEnumerator();
        /// <summary>
        /// Takes the page as an IDispatch pointer, in the same way as Add.
        /// </summary>
        [DispId(5), MethodImpl(MethodImplOptions.InternalCall)]
        void Remove([In, MarshalAs(UnmanagedType.IDispatch)] object Page);
    }

    /// <summary>
    /// Search engine bound as a dual interface. Initialize sets the pattern and the start position,
    /// and Search returns the result.
    /// </summary>
    [TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FDispatchable), Guid("BC06ED64-A40C-4FB4-A660-AC6DBC752292"), ComImport]
    public interface IMiDocSearch
    {
        /// <summary>
        /// Each ref object marked UnmanagedType.Struct travels as a VARIANT, and because it is ref
        /// the component can write a value back into it. The four trailing flags carry Optional and
        /// DefaultParameterValue(true), so C# callers may omit them and get true.
        /// </summary>
        [DispId(1), MethodImpl(MethodImplOptions.InternalCall)]
        void Initialize([MarshalAs(UnmanagedType.IUnknown)] object piDoc, [MarshalAs(UnmanagedType.BStr)] string strPattern, [MarshalAs(UnmanagedType.Struct)] ref object PageNum, [MarshalAs(UnmanagedType.Struct)] ref object WordIndex, [MarshalAs(UnmanagedType.Struct)] ref object StartAfterIndex, [MarshalAs(UnmanagedType.Struct)] ref object Backward, [In, Optional, DefaultParameterValue(true)] bool MatchMinus, [In, Optional, DefaultParameterValue(true)] bool MatchFullHalfWidthForm, [In, Optional, DefaultParameterValue(true)] bool MatchHiraganaKatakana, [In, Optional, DefaultParameterValue(true)] bool IgnoreSpace);
        /// <summary>
        /// The callback crosses as a raw interface pointer. The result arrives through the ref
        /// parameter, so the caller's variable is overwritten and the caller keeps the returned
        /// item.
        /// </summary>
        [DispId(2), MethodImpl(MethodImplOptions.InternalCall)]
        void Search([MarshalAs(UnmanagedType.Interface)] IMiSearchCallback pSearchCallback, [MarshalAs(UnmanagedType.Interface)] ref IMiSelectableItem ppiSearchResult);
    }

    /// <summary>
    /// View object. Its coordinate methods convert points between client, document and per-page
    /// image space.
    /// </summary>
    [TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FDispatchable), Guid("F958524A-8422-4B07-B69E-199F2421ED89"), ComImport]
    public interface IMiDocView
    {
        /// <summary>
        /// Both values are read and then overwritten in place, so the caller passes a client point
        /// and gets the document point back in the same variables.
        /// </summary>
        [DispId(0x30), MethodImpl(MethodImplOptions.InternalCall)]
        void ClientToDocument([In, Out] ref int plX, [In, Out] ref int plY);
        /// <summary>
        /// The inverse of ClientToDocument. It uses the same in-place ref convention.
        /// </summary>
        [DispId(0x31), MethodImpl(MethodImplOptions.InternalCall)]
        void DocumentToClient([In, Out] ref int plX, [In, Out] ref int plY);
        /// <summary>
        /// One client point can fall on any page, so the page number is returned along with the
        /// image coordinates.
        /// </summary>
        [DispId(0x34), MethodImpl(MethodImplOptions.InternalCall)]
        void ClientToImage([In] int lSX, [In] int lSY, out int pnPage, out int plX, out int plY);
        /// <summary>
        /// The caller names the page explicitly, because image coordinates mean something only
        /// relative to one page.
        /// </summary>
        [DispId(0x35), MethodImpl(MethodImplOptions.InternalCall)]
        void ImageToClient([In] int nPage, [In] int lX, [In] int lY, out int plSX, out int plSY);
        /// <summary>
        /// Returns the four edges as separate out values instead of a struct.
        /// </summary>
        [DispId(50), MethodImpl(MethodImplOptions.InternalCall)]
        void GetVisibleRect(out int Left, out int Top, out int Right, out int Bottom);
        [DispId(0x33), MethodImpl(MethodImplOptions.InternalCall)]
        void MoveRectIntoView([In] int Left, [In] int Top, [In] int Right, [In] int Bottom);
        /// <summary>
        /// Uses ref rather than out, so C# requires both doubles to be assigned before the call,
        /// even though they act as results.
        /// </summary>
        [DispId(8), MethodImpl(MethodImplOptions.InternalCall)]
        void GetScale(ref double pdScaleX, ref double pdScaleY);
        /// <summary>
        /// Takes the X and Y factors separately, so they can differ.
        /// </summary>
        [DispId(9), MethodImpl(MethodImplOptions.InternalCall)]
        void SetScale(double dScaleX, double dScaleY);
        /// <summary>
        /// Takes a page number and selects within that page only.
        /// </summary>
        [DispId(0x21), MethodImpl(MethodImplOptions.InternalCall)]
        void SelectAll([In] int nPage);
        /// <summary>
        /// The selection is passed as an untyped IDispatch, so any object the component accepts
        /// must come from the component itself.
        /// </summary>
        [DispId(13), MethodImpl(MethodImplOptions.InternalCall)]
        void MoveSelectionToView([MarshalAs(UnmanagedType.IDispatch)] object pdispSelection);
    }

    /// <summary>
    /// Rectangle collection. It exposes only enumeration, through the shared custom marshaler.
    /// </summary>
    [Guid("895C88A9-8598-44CC-91C4-8010AE2475EB"), TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FDispatchable), ComImport]
    public interface IMiRects : System.Collections.IEnumerable
    {
        [MethodImpl(MethodImplOptions.InternalCall), DispId(-4)]
        [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
        new System.Collections.IEnumerator GetEnumerator();
    }

    /// <summary>
    /// An IUnknown-only interface with no IDispatch. The runtime calls it strictly by vtable slot,
    /// so adding, removing or reordering members breaks the binding.
    /// </summary>
    [TypeLibType(TypeLibTypeFlags.FHidden), InterfaceType(ComInterfaceType.InterfaceIsIUnknown), Guid("8376D508-78CA-416D-A903-2ED62E91E29B"), ComImport]
    public interface IMiSearchCallback
    {
        /// <summary>
        /// The flag is an int out parameter, so a managed implementation must assign it on every
        /// call before returning.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void IsCancelled(out int pfIsCancel);
    }

    /// <summary>
    /// Enumerable collection of selection rectangles, bound like IMiRects.
    /// </summary>
    [Guid("3A1E1B7A-C041-4DDC-BF3B-042A0B95B82B"), TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FDispatchable), ComImport]
    public interface IMiSelectRects : System.Collections.IEnumerable
    {
        [DispId(-4), MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
        new System.Collections.IEnumerator GetEnumerator();
    }

    /// <summary>
    /// Image selection that can be copied, exported as a picture, or measured.
    /// </summary>
    [TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FDispatchable), Guid("F6379198-3B20-461A-B3A9-191945752557"), ComImport]
    public interface IMiSelectableImage
    {
        /// <summary>
        /// Both options are ints, not bools. Omitting them gives CopyAnnotation = 1 and
        /// AlwaysKeepAnnotationColor = 0.
        /// </summary>
        [DispId(1), MethodImpl(MethodImplOptions.InternalCall)]
        void CopyToClipboard([In, Optional, DefaultParameterValue(1)] int CopyAnnotation, [In, Optional, DefaultParameterValue(0)] int AlwaysKeepAnnotationColor);
        /// <summary>
        /// Returns an OLE picture interface from stdole, so callers need that reference in order to
        /// use the result.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(2)]
        [return: MarshalAs(UnmanagedType.Interface)]
        [return: ComAliasName("stdole.IPictureDisp")]
        stdole.IPictureDisp ExportToPicture([In, Optional, DefaultParameterValue(1)] int CopyAnnotation, [In, Optional, DefaultParameterValue(0)] int AlwaysKeepAnnotationColor);
        /// <summary>
        /// Reports the page number together with the rectangle, because a bounding rect is
        /// meaningful only on its page.
        /// </summary>
        [DispId(3), MethodImpl(MethodImplOptions.InternalCall)]
        void GetBoundingRect(out int plPageNum, out int Left, out int Top, out int Right, out int Bottom);
    }

    /// <summary>
    /// Result item that Search returns.
    /// </summary>
    [Guid("01C4414A-D123-4BC7-A1FA-64E376C01655"), TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FDispatchable), ComImport]
    public interface IMiSelectableItem
    {
        [DispId(1), MethodImpl(MethodImplOptions.InternalCall)]
        void CopyToClipboard();

        /// <summary>
        /// The BSTR is converted to a managed string on each property read.
        /// </summary>
        [DispId(2)]
        string Text { [DispId(2), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)]
            get; }

        /// <summary>
        /// Typed as object because it arrives as a bare IDispatch, so the caller must cast it to
        /// the interface it expects.
        /// </summary>
        [DispId(3)]
        object Words { [DispId(3), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.IDispatch)]
            get; }

        /// <summary>
        /// Returns the coclass interface type rather than IMiSelectRects and marshals it as a plain
        /// interface pointer.
        /// </summary>
        [return: MarshalAs(UnmanagedType.Interface)]
        [DispId(4), MethodImpl(MethodImplOptions.InternalCall)]
        MiSelectRects GetSelectRects();
    }

    /// <summary>
    /// Word collection, enumerated through the shared custom marshaler.
    /// </summary>
    [Guid("D8363824-4B07-423B-8803-49B470434F3D"), TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FDispatchable), ComImport]
    public interface IWords : System.Collections.IEnumerable
    {
        [DispId(-4), MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
        new System.Collections.IEnumerator GetEnumerator();
    }

    /// <summary>
    /// Creatable image coclass with no generated class interface. The ComSourceInterfaces string is
    /// a NUL-separated list that ends in a double NUL, and it names the event interface behind
    /// _IImageEvents_Event.
    /// </summary>
    [Guid("56F963EC-6EFC-4A6B-9A1E-5BFE545C89D0"), TypeLibType(TypeLibTypeFlags.FCanCreate), ClassInterface(ClassInterfaceType.None), ComSourceInterfaces("MODI._IImageEvents\0\0"), ComImport]
    public class ImageClass : IImage, Image, _IImageEvents_Event
    {
        /// <summary>
        /// Omitting all arguments gives miLANG_SYSDEFAULT with both orientation and straightening
        /// set to true.
        /// </summary>
        [DispId(10), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void OCR([In, Optional, DefaultParameterValue(MiLANGUAGES.miLANG_SYSDEFAULT)] MiLANGUAGES LangId, [In, Optional, DefaultParameterValue(true)] bool OCROrientImage, [In, Optional, DefaultParameterValue(true)] bool OCRStraightenImage);
        /// <summary>
        /// The angle is passed through as a raw int.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(11)]
        public virtual extern void Rotate([In] int Angle);
    }

    /// <summary>
    /// Creatable collection coclass. Its DispIds must match IImages because both bind to the same
    /// COM object.
    /// </summary>
    [TypeLibType(TypeLibTypeFlags.FCanCreate), Guid("F961D185-2CC1-43DB-80AB-567FA10251EC"), ClassInterface(ClassInterfaceType.None), ComImport]
    public class ImagesClass : IImages, Images, System.Collections.IEnumerable
    {
        /// <summary>
        /// Forwards to the COM object with the same DispId 2 as IImages.Add.
        /// </summary>
        [DispId(2), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void Add([In, MarshalAs(UnmanagedType.IDispatch)] object Page, [MarshalAs(UnmanagedType.IDispatch), In] object BeforePage);
        /// <summary>
        /// Repeats the IImages enumerator binding so that the class itself can be used in foreach.
        /// </summary>
        [DispId(-4), MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
        public virtual extern System.Collections.IEnumerator GetEnumerator();
        /// <summary>
        /// Forwards with the same DispId 5 as IImages.Remove.
        /// </summary>
        [DispId(5), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void Remove([In, MarshalAs(UnmanagedType.IDispatch)] object Page);
    }

    /// <summary>
    /// The integer values are passed unchanged to the component, so renumbering any member changes
    /// its meaning.
    /// </summary>
    public enum MiActionState
    {
        miASTATE_NONE = 0,
        miASTATE_PAN = 1,
        miASTATE_ZOOM = 2,
        miASTATE_AnntSELECT = 3,
        miASTATE_HIDDEN = 4,
        miASTATE_SELECT = 5
    }

    /// <summary>
    /// Ordered from 0 to 2.
    /// </summary>
    public enum MiCOMP_LEVEL
    {
        miCOMP_LEVEL_LOW = 0,
        miCOMP_LEVEL_MEDIUM = 1,
        miCOMP_LEVEL_HIGH = 2
    }

    /// <summary>
    /// Values are not contiguous; the later members use high values, so code must not treat this
    /// enum as a dense range or array index.
    /// </summary>
    public enum MiCOMP_TYPE
    {
        miCOMP_UNKNOWN = 0,
        miCOMP_TIFF_NONE = 1,
        miCOMP_TIFF_CCITT1D = 2,
        miCOMP_TIFF_CCITT3 = 3,
        miCOMP_TIFF_CCITT4 = 4,
        miCOMP_TIFF_LZW = 5,
        miCOMP_TIFF_JPEG6 = 6,
        miCOMP_TIFF_JPEG = 7,
        miCOMP_TIFF_PACK = 0x8005,
        miCOMP_MODI_BLC = 0x879E,
        miCOMP_MODI_VECTOR = 0x879F,
        miCOMP_MODI_PTC = 0x87A0
    }

    /// <summary>
    /// Creatable search coclass, so new on this class creates the COM object named by its Guid.
    /// </summary>
    [Guid("FA554DB9-C806-46A9-AEF8-B5AF891A94F9"), TypeLibType(TypeLibTypeFlags.FCanCreate), ClassInterface(ClassInterfaceType.None), ComImport]
    public class MiDocSearchClass : IMiDocSearch, MiDocSearch
    {
        /// <summary>
        /// Binds to the same DispId 1 as IMiSearchDoc.Initialize and has the same VARIANT and
        /// default-flag rules.
        /// </summary>
        [DispId(1), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void Initialize([MarshalAs(UnmanagedType.IUnknown)] object piDoc, [MarshalAs(UnmanagedType.BStr)] string strPattern, [MarshalAs(UnmanagedType.Struct)] ref object PageNum, [MarshalAs(UnmanagedType.Struct)] ref object WordIndex, [MarshalAs(UnmanagedType.Struct)] ref object StartAfterIndex, [MarshalAs(UnmanagedType.Struct)] ref object Backward, [In, Optional, DefaultParameterValue(true)] bool MatchMinus, [In, Optional, DefaultParameterValue(true)] bool MatchFullHalfWidthForm, [In, Optional, DefaultParameterValue(true)] bool MatchHiraganaKatakana, [In, Optional, DefaultParameterValue(true)] bool IgnoreSpace);
        /// <summary>
        /// Same binding as IMiDocSearch.Search.
        /// </summary>
        [DispId(2), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void Search([MarshalAs(UnmanagedType.Interface)] IMiSearchCallback pSearchCallback, [MarshalAs(UnmanagedType.Interface)] ref IMiSelectableItem ppiSearchResult);
    }

    /// <summary>
    /// View coclass. Its events connect through the _IMiDocViewEvents source interface named in
    /// ComSourceInterfaces.
    /// </summary>
    [Guid("EF347A62-BA21-42E4-94A0-1C0A6D7FDFE7"), TypeLibType(TypeLibTypeFlags.FCanCreate), ClassInterface(ClassInterfaceType.None), ComSourceInterfaces("MODI._IMiDocViewEvents\0\0"), ComImport]
    public class MiDocViewClass : IMiDocView, MiDocView, _IMiDocViewEvents_Event
    {
        /// <summary>
        /// Each extern forwards to the COM object by the DispId it shares with IMiDocView.
        /// </summary>
        [DispId(0x30), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void ClientToDocument([In, Out] ref int plX, [In, Out] ref int plY);
        [DispId(0x31), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void DocumentToClient([In, Out] ref int plX, [In, Out] ref int plY);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x34)]
        public virtual extern void ClientToImage([In] int lSX, [In] int lSY, out int pnPage, out int plX, out int plY);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x35)]
        public virtual extern void ImageToClient([In] int nPage, [In] int lX, [In] int lY, out int plSX, out int plSY);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(50)]
        public virtual extern void GetVisibleRect(out int Left, out int Top, out int Right, out int Bottom);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x33)]
        public virtual extern void MoveRectIntoView([In] int Left, [In] int Top, [In] int Right, [In] int Bottom);
        /// <summary>
        /// Like the interface member, it needs both doubles initialized before the call.
        /// </summary>
        [DispId(8), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void GetScale(ref double pdScaleX, ref double pdScaleY);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(9)]
        public virtual extern void SetScale(double dScaleX, double dScaleY);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x21)]
        public virtual extern void SelectAll([In] int nPage);
        [DispId(13), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void MoveSelectionToView([MarshalAs(UnmanagedType.IDispatch)] object pdispSelection);
        /// <summary>
        /// Adding a handler to any of these extern events hooks a sink into the object's event
        /// source, and removing it unhooks it. Handlers run when the component raises the matching
        /// event.
        /// </summary>
        public virtual extern event _IMiDocViewEvents_FitmodeChangedEventHandler FitmodeChanged;
        public virtual extern event _IMiDocViewEvents_ScaleChangedEventHandler ScaleChanged;
        public virtual extern event _IMiDocViewEvents_SelectionChangedEventHandler SelectionChanged;
        public virtual extern event _IMiDocViewEvents_PageChangedEventHandler PageChanged;
        public virtual extern event _IMiDocViewEvents_PageCountChangedEventHandler PageCountChanged;
        public virtual extern event _IMiDocViewEvents_CurPageNumChangedEventHandler CurPageNumChanged;
        public virtual extern event _IMiDocViewEvents_VisibleRectChangedEventHandler VisibleRectChanged;
    }

    /// <summary>
    /// The values skip 2 and 3, so casting those integers yields unnamed values.
    /// </summary>
    public enum MiDocviewMode
    {
        miDOCVIEWMODE_CONTINOUSPAGEVIEW = 0,
        miDOCVIEWMODE_SINGLEPAGEVIEW = 1,
        miDOCVIEWMODE_TWOCOLUMNS_CONTINOUSPAGEVIEW = 4
    }

    /// <summary>
    /// DEFAULTVALUE is -1, which sits outside the positive format codes.
    /// </summary>
    public enum MiFILE_FORMAT
    {
        miFILE_FORMAT_TIFF = 1,
        miFILE_FORMAT_TIFF_LOSSLESS = 2,
        miFILE_FORMAT_MDI = 4,
        miFILE_FORMAT_DEFAULTVALUE = -1
    }

    /// <summary>
    /// Values run from 0 through 4, with miFree as zero.
    /// </summary>
    public enum MiFITMODE
    {
        miFree = 0,
        miByWidth = 1,
        miByHeight = 2,
        miByWindow = 3,
        miByTextWidth = 4
    }

    /// <summary>
    /// Starts at 1, so default(MiFONT_FACE_STYLE), which is 0, names no member.
    /// </summary>
    public enum MiFONT_FACE_STYLE
    {
        miFFace_ROMAN = 1,
        miFFace_ITALIC = 2,
        miFFace_BOLD = 3,
        miFFace_BOLD_ITALIC = 4
    }

    /// <summary>
    /// Also starts at 1, and DEFAULT is the last value, 6, not zero.
    /// </summary>
    public enum MiFONT_FAMILY
    {
        miFFamily_Helvetica = 1,
        miFFamily_Times = 2,
        miFFamily_Century = 3,
        miFFamily_TimesCentury = 4,
        miFFamily_HelveticaCentury = 5,
        miFFamily_DEFAULT = 6
    }

    /// <summary>
    /// Starts at 1, and the unknown style is 5.
    /// </summary>
    public enum MiFONT_SERIF_STYLE
    {
        miFSerifSANS = 1,
        miFSerifTHIN = 2,
        miFSerifSQ = 3,
        miFSerifRND = 4,
        miFSerifSTYLE_UNKNOWN = 5
    }

    /// <summary>
    /// Values are not sequential, so iterate with Enum.GetValues rather than a numeric range.
    /// </summary>
    public enum MiLANGUAGES
    {
        miLANG_CHINESE_SIMPLIFIED = 0x804,
        miLANG_CHINESE_TRADITIONAL = 0x404,
        miLANG_CZECH = 5,
        miLANG_DANISH = 6,
        miLANG_DUTCH = 0x13,
        miLANG_ENGLISH = 9,
        miLANG_FINNISH = 11,
        miLANG_FRENCH = 12,
        miLANG_GERMAN = 7,
        miLANG_GREEK = 8,
        miLANG_HUNGARIAN = 14,
        miLANG_ITALIAN = 0x10,
        miLANG_JAPANESE = 0x11,
        miLANG_KOREAN = 0x12,
        miLANG_NORWEGIAN = 20,
        miLANG_POLISH = 0x15,
        miLANG_PORTUGUESE = 0x16,
        miLANG_RUSSIAN = 0x19,
        miLANG_SPANISH = 10,
        miLANG_SWEDISH = 0x1d,
        miLANG_TURKISH = 0x1f,
        miLANG_SYSDEFAULT = 0x800
    }

    /// <summary>
    /// Print fit choices are 0 and 1.
    /// </summary>
    public enum MiPRINT_FITMODES
    {
        miPRINT_ACTUALSIZE = 0,
        miPRINT_PAGE = 1
    }

    /// <summary>
    /// Creatable rectangle collection coclass that enumerates like IMiRects.
    /// </summary>
    [Guid("CB2FBD52-56C1-4DD8-897F-961D1543B877"), TypeLibType(TypeLibTypeFlags.FCanCreate), ClassInterface(ClassInterfaceType.None), ComImport]
    public class MiRectsClass : IMiRects, MiRects, System.Collections.IEnumerable
    {
        [DispId(-4), MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
        public virtual extern System.Collections.IEnumerator GetEnumerator();
    }

    /// <summary>
    /// Unlike the neighbouring coclasses, it carries no TypeLibType FCanCreate flag.
    /// </summary>
    [ClassInterface(ClassInterfaceType.None), Guid("23E9E94B-C202-4E9C-8C2E-F53BC536FF1D"), ComImport]
    public class MiSelectRectsClass : IMiSelectRects, MiSelectRects, System.Collections.IEnumerable
    {
        [DispId(-4), MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
        public virtual extern System.Collections.IEnumerator GetEnumerator();
    }

    /// <summary>
    /// LARGE and MAXIMUM share the value 3. A switch therefore cannot have case labels for both,
    /// and naming the value 3 may return either name.
    /// </summary>
    public enum MiTHUMBNAIL_SIZE
    {
        miTHUMB_SIZE_TINY = 0,
        miTHUMB_SIZE_SMALL = 1,
        miTHUMB_SIZE_MEDIUM = 2,
        miTHUMB_SIZE_LARGE = 3,
        miTHUMB_SIZE_MAXIMUM = 3
    }

    /// <summary>
    /// Has one member, with value 0.
    /// </summary>
    public enum MiVIEWLAYER
    {
        miVIEWLAYER_RICHINK = 0
    }

    /// <summary>
    /// Creatable word collection that enumerates like IWords.
    /// </summary>
    [Guid("72ACBCE3-9067-4D5E-9539-3497FECD032D"), TypeLibType(TypeLibTypeFlags.FCanCreate), ClassInterface(ClassInterfaceType.None), ComImport]
    public class WordsClass : IWords, Words, System.Collections.IEnumerable
    {
        [DispId(-4), MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
        public virtual extern System.Collections.IEnumerator GetEnumerator();
    }

    /// <summary>
    /// A pure dispinterface, so only the DispIds matter here. It is the event sink the component
    /// calls into.
    /// </summary>
    [Guid("0CF31963-5E4D-4772-AE8D-82FE5A082B26"), InterfaceType(ComInterfaceType.InterfaceIsIDispatch), TypeLibType(TypeLibTypeFlags.FDispatchable), ComImport]
    public interface _IDocumentEvents
    {
        /// <summary>
        /// Cancel is passed in and out. Whatever the handler leaves in it is marshaled back to the
        /// component after the call.
        /// </summary>
        [DispId(1), MethodImpl(MethodImplOptions.InternalCall)]
        void OnOCRProgress([In] int Progress, [In, Out] ref bool Cancel);
    }

    /// <summary>
    /// Mirrors the OnOCRProgress signature, including ref Cancel. ComVisible(false) keeps the
    /// delegate itself from being exposed to COM.
    /// </summary>
    [ComVisible(false)]
    public delegate void _IDocumentEvents_OnOCRProgressEventHandler([In] int Progress, [In, Out] ref bool Cancel);
}
