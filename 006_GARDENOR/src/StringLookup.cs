using System.Globalization;

/// <summary>
/// Stand-in for the licence code's hidden texts. Like StringResources it decodes nothing and
/// returns the id as text; it never throws.
/// </summary>
internal static class StringLookup
{
    public static string Get(int id)
    {
        // The id as text, marked with a lower-case letter: frmKey upper-cases what is typed, so no
        // typed key can equal a stand-in value (LicenseChecker compares the key with one).
        return id.ToString(CultureInfo.InvariantCulture) + "z";
    }

    public static string ag(int id)
    {
        return Get(id);
    }
}
