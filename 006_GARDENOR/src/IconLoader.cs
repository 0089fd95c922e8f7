using System;
using System.Runtime.InteropServices;
using System.Drawing;

public sealed partial class IconLoader {

    public static System.Drawing.Icon LoadFileIcon(string pth, IconSize id, bool open)
    {
        // The structure is passed by ref and filled in by the call; its marshalled size is passed
        // so the callee knows how much it may write.
        NativeFileInfo SHFI = default(NativeFileInfo);
        UInt32 flags = 272;
        if (open) flags += 32768;
        if (id == IconSize.Small) flags += (uint)IconSize.SHGFI_SMALLICON;
        ShellNative.SHGetFileInfo(pth, 128, ref SHFI, (uint)System.Runtime.InteropServices.Marshal.SizeOf(SHFI), flags);
        // The icon is cloned before the handle is released, so the returned Icon keeps its own
        // copy after the native handle is freed.
        System.Drawing.Icon icon = (System.Drawing.Icon)System.Drawing.Icon.FromHandle(SHFI.Handle).Clone();
        IconHandles.Destroy(SHFI.Handle);
        return icon;
    }

    public static System.Drawing.Icon LoadSystemIcon(IconSize id, IconVariant size)
    {
        uint flags = 272;
        if (size == IconVariant.Open) flags += 2;
        if (id == IconSize.Small) flags += (uint)IconSize.SHGFI_SMALLICON;
        NativeFileInfo SHFI = new NativeFileInfo();
        // Only the system directory path is queried here, so the icon returned is that of a folder
        // and never that of a particular file.
        ShellNative.SHGetFileInfo(Environment.SystemDirectory, 16, ref SHFI, (uint)System.Runtime.InteropServices.Marshal.SizeOf(SHFI), flags);
        System.Drawing.Icon.FromHandle(SHFI.Handle);
        System.Drawing.Icon icon = (System.Drawing.Icon)System.Drawing.Icon.FromHandle(SHFI.Handle).Clone();
        IconHandles.Destroy(SHFI.Handle);
        return icon;
    }
}
