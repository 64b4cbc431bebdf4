/*
 * Declares the dual COM interface behind DocumentClass, so its six operations can be called either
 * through the vtable or by dispatch id through IDispatch.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace MODI
{
	/// <summary>
	/// For a ComImport interface the declaration order fixes the vtable slots, so members must not
	/// be reordered or inserted. The Guid is the interface identifier used when the object is
	/// queried for this interface.
	/// </summary>
	[TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FDispatchable)]
	[Guid("D4073843-A58A-469A-A8E2-CFF3FF77EE4E")]
	[ComImport]
	public interface IDocument
	{
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(2)]
		void Save();

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(3)]
		void Close([In][Optional][DefaultParameterValue(false)] bool SaveChanges);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(4)]
		void SaveAs([In][MarshalAs(UnmanagedType.BStr)] string FileName, [In][Optional][DefaultParameterValue(MiFILE_FORMAT.miFILE_FORMAT_DEFAULTVALUE)] MiFILE_FORMAT FileFormat, [In][Optional][DefaultParameterValue(MiCOMP_LEVEL.miCOMP_LEVEL_MEDIUM)] MiCOMP_LEVEL CompLevel);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(8)]
		void Create([In][Optional][MarshalAs(UnmanagedType.BStr)][DefaultParameterValue("")] string FileOpen);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(10)]
		void OCR([In][Optional][DefaultParameterValue(MiLANGUAGES.miLANG_SYSDEFAULT)] MiLANGUAGES LangId, [In][Optional][DefaultParameterValue(true)] bool OCROrientImage, [In][Optional][DefaultParameterValue(true)] bool OCRStraightenImage);

		/// <summary>
		/// Optional parameters carry their defaults in metadata. A call that omits all of them
		/// prints with From 0, To -1 and Copies 1, an empty PrinterName and PrintToFileName,
		/// annotations on, and the miPRINT_PAGE fit mode.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(11)]
		void PrintOut([In][Optional][DefaultParameterValue(0)] int From, [In][Optional][DefaultParameterValue(-1)] int To, [In][Optional][DefaultParameterValue(1)] int Copies, [In][Optional][MarshalAs(UnmanagedType.BStr)][DefaultParameterValue("")] string PrinterName, [In][Optional][MarshalAs(UnmanagedType.BStr)][DefaultParameterValue("")] string PrintToFileName, [In][Optional][DefaultParameterValue(true)] bool PrintAnnotation, [In][Optional][DefaultParameterValue(MiPRINT_FITMODES.miPRINT_PAGE)] MiPRINT_FITMODES FitMode);
	}
}
