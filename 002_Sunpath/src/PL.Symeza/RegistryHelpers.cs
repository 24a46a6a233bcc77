using System;
using System.Collections.Generic;
using Microsoft.Win32;

namespace PL.Symeza
{
    /// <summary>
    /// Settings of the current user, kept in the registry under baseKey + section.
    /// </summary>
    public static partial class RegistryHelpers
    {
        /// <summary>
        /// Key under HKEY_CURRENT_USER, ending with a backslash; the plug-in sets it when it loads.
        /// </summary>
        public static string baseKey = @"Software\";

        public static void SaveSettings(string section, string key, string value)
        {
            using (RegistryKey rk = Registry.CurrentUser.CreateSubKey(baseKey + section))
            {
                rk.SetValue(key, value);
            }
        }

        /// <summary>
        /// The stored text, or defaultValue when it is missing. A failing read throws unless
        /// giveDefaultOnError is set.
        /// </summary>
        public static string RestoreSettings(string section, string key, string defaultValue, bool giveDefaultOnError)
        {
            try
            {
                using (RegistryKey rk = Registry.CurrentUser.OpenSubKey(baseKey + section))
                {
                    if (rk == null)
                        return defaultValue;
                    object v = rk.GetValue(key);
                    return v == null ? defaultValue : v.ToString();
                }
            }
            catch (Exception)
            {
                if (giveDefaultOnError)
                    return defaultValue;
                throw;
            }
        }

        /// <summary>
        /// All values of a section by name; empty when the section does not exist.
        /// </summary>
        public static Dictionary<string, string> RestoreAllSettings(string section)
        {
            Dictionary<string, string> values = new Dictionary<string, string>();
            using (RegistryKey rk = Registry.CurrentUser.OpenSubKey(baseKey + section))
            {
                if (rk != null)
                {
                    foreach (string name in rk.GetValueNames())
                    {
                        values[name] = rk.GetValue(name).ToString();
                    }
                }
            }
            return values;
        }

        public static void RemoveSettings(string section, string key)
        {
            using (RegistryKey rk = Registry.CurrentUser.OpenSubKey(baseKey + section, true))
            {
                if (rk != null && rk.GetValue(key) != null)
                {
                    rk.DeleteValue(key);
                }
            }
        }
    }
}
