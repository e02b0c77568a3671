/*
 * Declares managed mirrors of native font-metric structures, so that outline text metrics can be
 * copied from unmanaged memory by the runtime marshaler. The outer structure embeds the
 * text-metric, PANOSE, point and rectangle structures by value. Their sizes and field order
 * therefore fix the offset of every field that follows them. No methods are declared; these types
 * only carry data.
 */
using System;
using System.Runtime.InteropServices;
using SAStream = System.IO.Stream;
using SDMarshal = System.Runtime.InteropServices.Marshal;

namespace JalvoRia.PDF.Font
{

  /// <summary>
  /// Fields are laid out sequentially, which is the C# default for structs, so reordering or
  /// retyping any field shifts the offsets of all fields after it.
  /// </summary>
  struct OUTLINETEXTMETRICA
  {
		internal uint  otmSize; 
		internal TextMetric  otmTextMetrics;
		/// <summary>
		/// A single byte sits between the text metrics and the PANOSE block; removing it would
		/// shift every following field by one byte.
		/// </summary>
		internal Byte   otmFiller;
		internal PANOSE  otmPanoseNumber;
		internal uint  otmfsSelection;
		internal uint  otmfsType;
		internal int   otmsCharSlopeRise;
		internal int   otmsCharSlopeRun;
		internal int   otmItalicAngle;
		internal uint  otmEMSquare;
		internal int   otmAscent;
		internal int   otmDescent;
		internal uint  otmLineGap;
		internal uint  otmsCapEmHeight;
		internal uint  otmsXHeight;
		internal structRect otmrcFontBox;
		internal int   otmMacAscent;
		internal int   otmMacDescent;
		internal uint  otmMacLineGap;
		internal uint  otmusMinimumPPEM;
		internal structPoint otmptSubscriptSize;
		internal structPoint otmptSubscriptOffset;
		internal structPoint otmptSuperscriptSize;
		internal structPoint otmptSuperscriptOffset;
		internal uint  otmsStrikeoutSize;
		internal int   otmsStrikeoutPosition;
		internal int   otmsUnderscoreSize;
		internal int   otmsUnderscorePosition;
		/// <summary>
		/// The four name fields are pointer-sized values, not strings, so marshaling does not copy
		/// the name text into this struct.
		/// </summary>
		internal IntPtr otmpFamilyName;
		internal IntPtr otmpFaceName;
		internal IntPtr otmpStyleName;
		internal IntPtr otmpFullName;
	}


  /// <summary>
  /// Holds ten one-byte classification values; with byte fields and I1 marshaling the block
  /// occupies exactly 10 bytes.
  /// </summary>
  struct PANOSE 
  {
    [MarshalAs(UnmanagedType.I1)]
		internal byte bFamilyType;
    [MarshalAs(UnmanagedType.I1)]
		internal byte bSerifStyle;
    [MarshalAs(UnmanagedType.I1)]
		internal byte bWeight; 
    [MarshalAs(UnmanagedType.I1)]
		internal byte bProportion; 
    [MarshalAs(UnmanagedType.I1)]
		internal byte bContrast; 
    [MarshalAs(UnmanagedType.I1)]
		internal byte bStrokeVariation; 
    [MarshalAs(UnmanagedType.I1)]
		internal byte bArmStyle; 
    [MarshalAs(UnmanagedType.I1)]
		internal byte bLetterform; 
    [MarshalAs(UnmanagedType.I1)]
		internal byte bMidline; 
    [MarshalAs(UnmanagedType.I1)]
		internal byte bXHeight; 
	}
	
	/// <summary>
	/// Holds eleven 4-byte integers followed by nine single bytes, so the character fields hold
	/// 8-bit codes, not UTF-16 chars. The 44 bytes of integers plus 9 bytes give 53, which the
	/// default 4-byte alignment pads to 56.
	/// </summary>
	struct TextMetric 
	{
    [MarshalAs(UnmanagedType.I4)]
		internal int tmHeight;
    [MarshalAs(UnmanagedType.I4)]
		internal int tmAscent;
    [MarshalAs(UnmanagedType.I4)]
		internal int tmDescent;
    [MarshalAs(UnmanagedType.I4)]
		internal int tmInternalLeading;
    [MarshalAs(UnmanagedType.I4)]
		internal int tmExternalLeading;
    [MarshalAs(UnmanagedType.I4)]
		internal int tmAveCharWidth;
    [MarshalAs(UnmanagedType.I4)]
		internal int tmMaxCharWidth;
    [MarshalAs(UnmanagedType.I4)]
		internal int tmWeight;
    [MarshalAs(UnmanagedType.I4)]
		internal int tmOverhang;
    [MarshalAs(UnmanagedType.I4)]
		internal int tmDigitizedAspectX;
    [MarshalAs(UnmanagedType.I4)]
		internal int tmDigitizedAspectY;
    [MarshalAs(UnmanagedType.I1)]
		internal byte tmFirstChar;
    [MarshalAs(UnmanagedType.I1)]
		internal byte tmLastChar;
    [MarshalAs(UnmanagedType.I1)]
		internal byte tmDefaultChar;
    [MarshalAs(UnmanagedType.I1)]
		internal byte tmBreakChar;
    [MarshalAs(UnmanagedType.I1)]
		internal byte tmItalic;
    [MarshalAs(UnmanagedType.I1)]
		internal byte tmUnderlined;
    [MarshalAs(UnmanagedType.I1)]
		internal byte tmStruckOut;
    [MarshalAs(UnmanagedType.I1)]
		internal byte tmPitchAndFamily;
    [MarshalAs(UnmanagedType.I1)]
		internal byte tmCharSet;
	}

	/// <summary>
	/// Two 4-byte integers make 8 bytes, embedded by value four times in the outer structure for
	/// the subscript and superscript sizes and offsets.
	/// </summary>
	struct structPoint {
    [MarshalAs(UnmanagedType.I4)]
		internal int x;
    [MarshalAs(UnmanagedType.I4)]
		internal int y;
	}

	/// <summary>
	/// Four 4-byte integers in left, top, right, bottom order make 16 bytes; this order must match
	/// the native rectangle.
	/// </summary>
	struct structRect 
	  {
    [MarshalAs(UnmanagedType.I4)]
		internal int left;
    [MarshalAs(UnmanagedType.I4)]
		internal int top;
    [MarshalAs(UnmanagedType.I4)]
		internal int right;
    [MarshalAs(UnmanagedType.I4)]
		internal int bottom;
	}
}
