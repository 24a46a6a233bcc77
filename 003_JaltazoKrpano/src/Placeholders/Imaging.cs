namespace Jaltazo.Common.Imaging
{
    /// <summary>
    /// Placeholder: the Krpano files import this namespace, but no file of the project fills it.
    /// </summary>
    public static class NamespaceDoc
    {
    }
}
