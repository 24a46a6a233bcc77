namespace Jaltazo.Common.Utils
{
    /// <summary>
    /// Placeholder: files of 004 import this namespace, but no file of the project fills it.
    /// </summary>
    public static class NamespaceDoc
    {
    }
}
