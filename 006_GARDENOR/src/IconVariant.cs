/// <summary>Which state of the system folder icon IconLoader.LoadSystemIcon asks for.</summary>
public enum IconVariant
{
    Closed = 0,
    Open = 1
}

/// <summary>Icon size for the shell icon calls; the SHGFI names carry the shell's flag values.</summary>
public enum IconSize
{
    Large = 0,
    Small = 1,
    SHGFI_LARGEICON = 0,
    SHGFI_SMALLICON = 1
}
