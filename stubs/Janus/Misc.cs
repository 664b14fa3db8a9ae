// Stand-in for the namespaces of the Janus WinForms Controls Suite that the code imports but takes no type from:
// Janus.Windows.Ribbon, Janus.Windows.ButtonBar and Janus.IO.
namespace Janus.Windows.Ribbon { internal static class NamespaceMarker { } }
namespace Janus.Windows.ButtonBar { internal static class NamespaceMarker { } }
namespace Janus.IO { internal static class NamespaceMarker { } }
