/*
 * Lists the point cloud file extensions the products import and export. It also keeps a
 * user-defined text format table under HKEY_CURRENT_USER\SOFTWARE\Jaltazo\Shared\FileFormat, where
 * each value name is a format description and its data is a display name. The lookup methods scan
 * every value of that key. AddFileFormat keeps each display name tied to one format, and
 * ParseFormat turns a display name or a description into color and separator settings.
 */
using Microsoft.Win32;
using System;
using System.Collections.Generic;

using Jaltazo.Common.Generics;

namespace Jaltazo.Common
{
	public static class Formats
    {
		#region Public fields

		public static List<string> FaroProjectFormats = new List<string>(new string[] { "FPR", "LSPROJ", "FWS" });
		public static List<string> RecapProjectFormats = new List<string>(new string[] { "RCP" });
		public static List<string> FaroScanFormats = new List<string>(new string[] { "FLS" });
		public static List<string> E57ImportFormats = new List<string>(new string[] { "E57" });
		/// <summary>
		/// Static initializers run in textual order, so the lists indexed here must stay declared
		/// above this one. The first entry takes the localized string once, when the class is
		/// initialized.
		/// </summary>
		public static List<string> FixedImportFormats = new List<string>(new string[] { Localization.Instance.GetString(1055), "LAS", "LAZ", "PTS", "CL3", "CLR", "ZFS", "PLY", "IPCP", E57ImportFormats[0], FaroScanFormats[0], FaroProjectFormats[0], FaroProjectFormats[1], FaroProjectFormats[2], "RSP", "DP", RecapProjectFormats[0],  "RCS", "PTX" });
		public static List<string> FixedExoprtFormats = new List<string>(new string[] { "LAS", "PCG" });

		public const string ProjectExtension = "ipcp";
		public const string RiSCANExt = "RSP";
		public const string JALTAZOExt = "IPCP";


		#endregion

		#region Public methods

		public static List<string> GetFileFormatNames()
		{
			List<string> Res = new List<string>();

			// CreateSubKey opens the key, or creates it if it is missing, so even a read leaves an
			// empty key behind.
			RegistryKey root = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(@"SOFTWARE\Jaltazo\Shared\FileFormat");
			if (root != null)
			{
				string[] formats = root.GetValueNames();
				for (int i = 0; i < formats.Length; i++)
				{
					string val = (string)root.GetValue(formats[i], "");
					if (val != "") Res.Add(val);
				}
				root.Close();
			}

			return Res;
		}

		public static string GetFileFormatByName(string nameToFind)
		{
			string Res = "";

			RegistryKey root = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(@"SOFTWARE\Jaltazo\Shared\FileFormat");
			if (root != null)
			{
				string[] formats = root.GetValueNames();
				for(int i = 0; i < formats.Length; i++)
				{
					string name = (string)root.GetValue(formats[i], "");
					if (name == nameToFind)
					{
						Res = formats[i];
						break;
					}
				}
				root.Close();
			}

			return Res;
		}

		public static string GetFileFormatNameByFormat(string formatToFind)
		{
			string Res = "";

			RegistryKey root = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(@"SOFTWARE\Jaltazo\Shared\FileFormat");
			if (root != null)
			{
				string[] formats = root.GetValueNames();
				for (int i = 0; i < formats.Length; i++)
				{
					if (formats[i] == formatToFind)
					{
						Res = (string)root.GetValue(formats[i], "");
						break;
					}
				}
				root.Close();
			}

			return Res;
		}

		public static void AddFileFormat(string format, string name)
		{
			RegistryKey root = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(@"SOFTWARE\Jaltazo\Shared\FileFormat");
			if (root != null)
			{
				string[] formats = root.GetValueNames();
				for(int i = 0; i < formats.Length; i++)
				{
					string str = (string)root.GetValue(formats[i], "");
					// Before writing, every value already carrying this display name is deleted,
					// so the name moves to the new format. Writing an existing format again
					// overwrites its display name.
					if(str == name)
					{
						root.DeleteValue(formats[i], false);
						formats = root.GetValueNames();
					}
				}

				root.SetValue(format, name);
				root.Close();
			}
		}

		/// <summary>
		/// A display name is first swapped for its stored description. The text must contain
		/// "Decimal: 'x'" and "Separator: 'y'", with "Color: n" last, because color takes
		/// everything to the end of the string. The offsets 7, 10 and 12 are the lengths of those
		/// markers. Example: "Decimal: '.' Separator: ';' Color: 1" gives decSeparator ".",
		/// separator ";" and color 1.
		/// </summary>
		public static void ParseFormat(ref string format, ref Int64 color, ref string decSeparator, ref string separator)
		{
			string name = GetFileFormatByName(format);
			if (name != "")
				format = name;

			color = Convert.ToInt64(format.Substring(format.IndexOf("Color: ") + 7, format.Length - format.IndexOf("Color: ") - 7));
			decSeparator = format.Substring(format.IndexOf("Decimal: '") + 10, format.IndexOf("'", format.IndexOf("Decimal: '") + 10) - (format.IndexOf("Decimal: '") + 10));
			separator = format.Substring(format.IndexOf("Separator: '") + 12, format.IndexOf("'", format.IndexOf("Separator: '") + 12) - (format.IndexOf("Separator: '") + 12));
		}
		#endregion
	}
}
