/*
 * Declares a creatable COM class whose methods have no managed body: the runtime passes each call
 * to the underlying COM object, which does the saving, closing, OCR and printing. It offers the
 * same members and dispatch ids as IDocument. Its OnOCRProgress event is raised by callbacks on
 * the _IDocumentEvents source interface, which _IDocumentEvents_SinkHelper objects receive and
 * forward to handlers.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace MODI
{
	/// <summary>
	/// ComSourceInterfaces names _IDocumentEvents as the outgoing interface the object fires events
	/// on. The Guid is the class identifier used when an instance is created.
	/// </summary>
	[ClassInterface(ClassInterfaceType.None)]
	[ComSourceInterfaces("MODI._IDocumentEvents\0\0")]
	[Guid("40942A6C-1520-4132-BDF8-BDC1F71F547B")]
	[TypeLibType(TypeLibTypeFlags.FCanCreate)]
	[ComImport]
	public class DocumentClass : IDocument, Document, _IDocumentEvents_Event
	{
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(2)]
		public virtual extern void Save();

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(3)]
		public virtual extern void Close([In][Optional][DefaultParameterValue(false)] bool SaveChanges);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(4)]
		public virtual extern void SaveAs([In][MarshalAs(UnmanagedType.BStr)] string FileName, [In][Optional][DefaultParameterValue(MiFILE_FORMAT.miFILE_FORMAT_DEFAULTVALUE)] MiFILE_FORMAT FileFormat, [In][Optional][DefaultParameterValue(MiCOMP_LEVEL.miCOMP_LEVEL_MEDIUM)] MiCOMP_LEVEL CompLevel);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(8)]
		public virtual extern void Create([In][Optional][MarshalAs(UnmanagedType.BStr)][DefaultParameterValue("")] string FileOpen);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(10)]
		public virtual extern void OCR([In][Optional][DefaultParameterValue(MiLANGUAGES.miLANG_SYSDEFAULT)] MiLANGUAGES LangId, [In][Optional][DefaultParameterValue(true)] bool OCROrientImage, [In][Optional][DefaultParameterValue(true)] bool OCRStraightenImage);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(11)]
		public virtual extern void PrintOut([In][Optional][DefaultParameterValue(0)] int From, [In][Optional][DefaultParameterValue(-1)] int To, [In][Optional][DefaultParameterValue(1)] int Copies, [In][Optional][MarshalAs(UnmanagedType.BStr)][DefaultParameterValue("")] string PrinterName, [In][Optional][MarshalAs(UnmanagedType.BStr)][DefaultParameterValue("")] string PrintToFileName, [In][Optional][DefaultParameterValue(true)] bool PrintAnnotation, [In][Optional][DefaultParameterValue(MiPRINT_FITMODES.miPRINT_PAGE)] MiPRINT_FITMODES FitMode);

		/// <summary>
		/// Handlers receive the progress value and a by-reference Cancel flag, which the sink hands
		/// back to the component when the handler returns.
		/// </summary>
		public virtual extern event _IDocumentEvents_OnOCRProgressEventHandler OnOCRProgress;
	}
}
