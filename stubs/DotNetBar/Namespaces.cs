// Stand-in for the DevComponents DotNetBar UI library (not available here): namespaces that the
// program's files import without using a type from them. Each holds one placeholder type so the
// namespace exists in the assembly.
namespace DevComponents.Tree { internal static class NamespacePlaceholder { } }
namespace DevComponents.DotNetBar.SuperGrid { internal static class NamespacePlaceholder { } }
namespace DevComponents.DotNetBar.SuperGrid.Style { internal static class NamespacePlaceholder { } }
namespace DevComponents.DotNetBar.Keyboard { internal static class NamespacePlaceholder { } }
namespace DevComponents.DotNetBar.Rendering { internal static class NamespacePlaceholder { } }
