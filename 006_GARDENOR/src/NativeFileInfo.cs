using System;
using System.Runtime.InteropServices;


/// <summary>
/// The shell's file information (SHFILEINFO) that SHGetFileInfo fills in.
/// </summary>
[StructLayout(LayoutKind.Sequential, CharSet=CharSet.Auto)]
public struct NativeFileInfo
{
	/// <summary>
	/// Field order and sizes must match the native layout exactly, because the struct is marshalled
	/// sequentially.
	/// </summary>
	public IntPtr Handle;

	public Int32 IconIndex;
	public UInt32 Attributes;
	/// <summary>
	/// The fixed 260-character buffer includes the terminator, so longer names are truncated.
	/// </summary>
	[MarshalAs(UnmanagedType.ByValTStr, SizeConst = 260)]
	public string DisplayName;
	[MarshalAs(UnmanagedType.ByValTStr, SizeConst = 80)]
	public string TypeName;
}
