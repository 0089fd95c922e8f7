// Stand-in for the ICSharpCode.TextEditor library (customised build), which can't be had here.
// The program imports ICSharpCode.TextEditor.Actions and .Util but uses no type of them; these
// internal markers only make the namespaces exist.
namespace ICSharpCode.TextEditor.Actions
{
    internal static class NamespaceMarker
    {
    }
}

namespace ICSharpCode.TextEditor.Util
{
    internal static class NamespaceMarker
    {
    }
}
