// Stand-in for the GstarCAD .NET API: namespaces the plug-in names in its using directives but
// takes nothing from. Each holds one internal marker so that the namespace exists.
namespace Gssoft.Gscad.BoundaryRepresentation { internal static class NamespaceMarker { } }
namespace Gssoft.Gscad.GraphicsInterface { internal static class NamespaceMarker { } }
namespace Gssoft.Gscad.GraphicsSystem { internal static class NamespaceMarker { } }
namespace Gssoft.Gscad.Internal { internal static class NamespaceMarker { } }
namespace Gssoft.Gscad.Internal.GraphicsSystem { internal static class NamespaceMarker { } }
namespace Gssoft.Gscad.Internal.Windows { internal static class NamespaceMarker { } }
namespace Gssoft.Gscad.Interop { internal static class NamespaceMarker { } }
namespace Gssoft.Gscad.Interop.Common { internal static class NamespaceMarker { } }
namespace Gssoft.Gscad.LayerManager { internal static class NamespaceMarker { } }
namespace Gssoft.Gscad.LayerManager.Extensions { internal static class NamespaceMarker { } }
namespace Gssoft.Gscad.Windows.Data { internal static class NamespaceMarker { } }
