namespace Jaltazo.Common.Rendering
{
    /// <summary>
    /// Placeholder: 003 imports this namespace, but no file of the project fills it.
    /// </summary>
    public static class NamespaceDoc
    {
    }
}
