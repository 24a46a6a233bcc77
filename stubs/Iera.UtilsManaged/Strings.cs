// Stand-in for the Iera.UtilsManaged.Strings namespace: the project imports it and calls nothing
// in it.
namespace Iera.UtilsManaged.Strings
{
    internal static class StringsNamespace { }
}
