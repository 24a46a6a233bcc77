namespace PL.Symeza
{
    /// <summary>
    /// Extended data of the plug-in's entities, kept under one registered application name.
    /// </summary>
    public static partial class XDataHelpers
    {
        /// <summary>
        /// The application name the XData is stored under; the plug-in sets it when it loads.
        /// </summary>
        public static string regAppName = "";
    }
}
