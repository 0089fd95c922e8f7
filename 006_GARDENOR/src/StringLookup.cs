using System.Globalization;

/// <summary>
/// Stand-in for the licence code's hidden texts. Like StringResources it decodes nothing and
/// returns the id as text; it never throws.
/// </summary>
internal static class StringLookup
{
    public static string Get(int id)
    {
        return id.ToString(CultureInfo.InvariantCulture);
    }

    public static string ag(int id)
    {
        return Get(id);
    }
}
