/*
 * Declares a dual COM interface for an image that can be rotated by an angle or run through OCR,
 * with the same optional language, orientation and straightening arguments as IDocument.OCR.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace MODI
{
	[TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FDispatchable)]
	[Guid("AC0D48A6-886D-4EB5-A8A1-093D60B9A84A")]
	[ComImport]
	public interface IImage
	{
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(10)]
		void OCR([In][Optional][DefaultParameterValue(MiLANGUAGES.miLANG_SYSDEFAULT)] MiLANGUAGES LangId, [In][Optional][DefaultParameterValue(true)] bool OCROrientImage, [In][Optional][DefaultParameterValue(true)] bool OCRStraightenImage);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(11)]
		void Rotate([In] int Angle);
	}
}
