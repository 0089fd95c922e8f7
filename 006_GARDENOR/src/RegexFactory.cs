using System.Text.RegularExpressions;

/// <summary>Builds the regular expressions that file name patterns from the settings are matched with.</summary>
public static class RegexFactory
{
    /// <summary>A regex for <paramref name="pattern"/>; file names match without regard to case.</summary>
    public static Regex Create(string pattern)
    {
        return new Regex(pattern, RegexOptions.IgnoreCase);
    }
}
