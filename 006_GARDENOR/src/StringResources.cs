using System.Globalization;

/// <summary>
/// Stand-in for the program's hidden texts. The real class decodes each id into its text;
/// this one decodes nothing and returns the id itself as text, so keys, file names and
/// captions stay distinct and stable.
/// </summary>
public static class StringResources
{
    public static string GetResourceString(int id)
    {
        return id.ToString(CultureInfo.InvariantCulture);
    }
}
