// Stand-in for Iera.UtilsManaged.WinForms.MessageBoxManager: button captions for message boxes
// shown while registered. The library replaces the captions through a Windows hook; no such hook
// exists under Mono, so here the captions are only kept and the boxes show their standard labels.
namespace Iera.UtilsManaged.WinForms
{
    public static class MessageBoxManager
    {
        public static string OK = "&OK";
        public static string Cancel = "Cancel";
        public static string Yes = "&Yes";
        public static string No = "&No";

        public static bool IsRegistered { get; private set; }

        public static void Register()
        {
            IsRegistered = true;
        }

        public static void Unregister()
        {
            IsRegistered = false;
        }
    }
}
