using System.Runtime.InteropServices;

namespace JalvoRia.PDF.Font
{
	#region private types

	/// <summary>
	/// this is our private PANOSE structure
	/// we need from this structure
	/// for getting a more detailled font family
	/// </summary>
	[StructLayout(LayoutKind.Sequential, CharSet=CharSet.Unicode)]
	internal struct PANOSE
	{
		/// <summary>
		/// Ten one-byte classification values in fixed order, 10 bytes in all; reordering or
		/// widening any field misaligns every later one.
		/// </summary>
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
	/// contains all needed information related to the font
	/// this TextMetric Structure is identically with
	/// the system supplied TEXTMETRIC structure
	/// </summary>
	[StructLayout(LayoutKind.Sequential, CharSet=CharSet.Unicode)]
	internal struct TextMetric
	{
		/// <summary>
		/// The eleven four-byte values come first, 44 bytes in total, and must keep this order,
		/// because sequential layout copies the fields by position.
		/// </summary>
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

		/// <summary>
		/// These character fields are single bytes, so this record follows the one-byte-character
		/// form of the system layout; widening them would shift tmItalic and every field after it.
		/// </summary>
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
	/// contains a point struct
	/// like the native Win32 point struct
	/// </summary>
	[StructLayout(LayoutKind.Sequential, CharSet=CharSet.Unicode)]
	internal struct structPoint
	{
		/// <summary>
		/// Two four-byte integers, x before y, 8 bytes in total, matching the native point record.
		/// </summary>
		[MarshalAs(UnmanagedType.I4)]
		internal int x;
		[MarshalAs(UnmanagedType.I4)]
		internal int y;
	}

	/// <summary>
	/// contains a rectangle struct
	/// like the native Win32 rect struct
	/// </summary>
	[StructLayout(LayoutKind.Sequential, CharSet=CharSet.Unicode)]
	internal struct structRect
	{
		/// <summary>
		/// The native rectangle order is left, top, right, bottom, each four bytes, 16 bytes in
		/// total; width is right minus left, so left 10 and right 50 give 40.
		/// </summary>
		[MarshalAs(UnmanagedType.I4)]
		internal int left;
		[MarshalAs(UnmanagedType.I4)]
		internal int top;
		[MarshalAs(UnmanagedType.I4)]
		internal int right;
		[MarshalAs(UnmanagedType.I4)]
		internal int bottom;
	}


	#endregion // private types
}
