using System;
using System.Runtime.InteropServices;

/// <summary>The shell's file information call that IconLoader uses (SHGetFileInfo).</summary>
public static class ShellNative
{
    [DllImport("shell32.dll", EntryPoint = "SHGetFileInfo", CharSet = CharSet.Auto)]
    public static extern IntPtr SHGetFileInfo(string path, uint attributes, ref NativeFileInfo info, uint size, uint flags);
}

/// <summary>Releases an icon handle that a shell call handed out (DestroyIcon).</summary>
public static class IconHandles
{
    [DllImport("user32.dll", EntryPoint = "DestroyIcon")]
    private static extern bool DestroyIcon(IntPtr handle);

    public static bool Destroy(IntPtr handle)
    {
        if (handle == IntPtr.Zero)
            return false;
        try
        {
            return DestroyIcon(handle);
        }
        catch (Exception ex) when (ex is DllNotFoundException || ex is EntryPointNotFoundException)
        {
            return false;
        }
    }
}
