using System;
using System.Runtime.InteropServices;


/// <summary>
/// WIN32 API FIND A FILE STRUCTURE
/// </summary>
[StructLayout(LayoutKind.Sequential, CharSet=CharSet.Auto)]
public struct NativeFileInfo
{
	/// <summary>
	/// Field order and sizes must match the native layout exactly, because the struct is marshalled
	/// sequentially.
	/// </summary>
	public IntPtr Handle;

	public Int32 Flags;
	public UInt32 Attributes;
	/// <summary>
	/// The fixed 260-character buffer includes the terminator, so longer names are truncated.
	/// </summary>
	[MarshalAs(UnmanagedType.ByValTStr, SizeConst = 260)]
	public string Name;
	[MarshalAs(UnmanagedType.ByValTStr, SizeConst = 80)]
	public string AlternateName;
}
