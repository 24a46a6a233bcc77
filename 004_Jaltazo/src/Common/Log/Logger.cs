/*
 * Appends text and exception reports to a file in the directory from Registry.GetUserData, ending
 * each entry with a dashed separator. When the verbose setting is on, exceptions also appear in an
 * error dialog. Subclasses pass the file name and get singleton behaviour from the base.
 */
namespace Jaltazo.Common.Log
{
	using System;
	using System.IO;
	using System.Windows.Forms;

	using Jaltazo.Common.Generics;

	public abstract class Logger<T> : SingletonBase<T> where T : class
	{
		protected String filePath;

		protected Boolean verbose;
		
		protected String separator = "\n-----------------------------------------------------------------------\n";

		public String FilePath
		{
			get { return this.filePath; }
		}

		protected Logger(String file)
		{
			// Only the exact string "1" turns verbose on; any other value, including the empty
			// default, leaves it off.
			this.verbose = Registry.GetChoise(@"SOFTWARE\Jaltazo\Shared\Dev", "Verbose", "") == "1";
			
			String directory = Registry.GetUserData();
			
			this.filePath = Path.Combine(directory, file);

			// AppendAllText creates a missing file but not its folder, so the directory must exist
			// before the first Log call.
			if (!Directory.Exists(directory))
			{
				Directory.CreateDirectory(directory);
			}
		}

		public virtual void Log(String data)
		{
			File.AppendAllText(this.filePath, data + this.separator);
		}
		
		public virtual void Log(Exception ex)
		{
			if (this.verbose)
			{
				MessageBox.Show(ex.ToString(), "Jaltazo Error", MessageBoxButtons.OK, MessageBoxIcon.Error);
			}

			File.AppendAllText(this.filePath, ex.ToString() + "\n" + ex.StackTrace + "\n-----------------------------------------------------------------------\n");
		}
	}
}
