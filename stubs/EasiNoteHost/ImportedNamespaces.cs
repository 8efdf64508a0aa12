// Stands in for the host application: the communication module imports these namespaces of the
// host but uses nothing from them. Each empty class only lets the namespace exist.
namespace Sytazo.Algorithm
{
    internal static class NamespaceMarker
    {
    }
}

namespace Sytazo.IO
{
    internal static class NamespaceMarker
    {
    }
}

namespace Sytazo.Windows
{
    internal static class NamespaceMarker
    {
    }
}
