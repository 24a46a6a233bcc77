/*
 * A modal dialog that collects a format name. The known names from the caller fill a sorted,
 * editable combo box. OK accepts the trimmed text only when it is non-empty and, if it matches a
 * known name, only after the user confirms the replacement. Cancel or closing the window leaves
 * FormatName empty.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;

namespace Jaltazo.Common.GUI.WinForms
{
	/// <summary>
	/// Asks FileFormat for the name under which a new format is stored. The known names are
	/// offered in the list; choosing one replaces that format after a confirmation.
	/// </summary>
	public class FileFormatSave : System.Windows.Forms.Form
	{
		private readonly List<String> names;

		/// <summary>
		/// The name typed or chosen, trimmed. Read after the dialog returns OK.
		/// </summary>
		public String FormatName = "";

		private System.Windows.Forms.Label labelName;
		private System.Windows.Forms.ComboBox comboBoxName;
		private System.Windows.Forms.Button buttonOK;
		private System.Windows.Forms.Button buttonCancel;

		public FileFormatSave(List<String> names)
		{
			// A null list is treated as having no known names, so the Contains check in OK cannot
			// fail on it.
			this.names = names ?? new List<String>();
			this.InitializeComponent();
			foreach (String name in this.names)
				comboBoxName.Items.Add(name);
		}

		/// <summary>
		/// An empty name keeps the dialog open. A known name closes it only when the user agrees to
		/// replace that format.
		/// </summary>
		private void buttonOK_Click(object sender, System.EventArgs e)
		{
			String name = comboBoxName.Text.Trim();
			if (name.Length == 0)
			{
				comboBoxName.Focus();
				return;
			}
			// The match is exact and case-sensitive, so "Grid" and "grid" count as different
			// formats and no confirmation is asked.
			if (names.Contains(name) &&
				MessageBox.Show(this, "A format named \"" + name + "\" exists. Replace it?", Text, MessageBoxButtons.YesNo, MessageBoxIcon.Question) != DialogResult.Yes)
			{
				return;
			}
			FormatName = name;
			this.DialogResult = DialogResult.OK;
			Close();
		}

		#region Windows Form Designer generated code
		private void InitializeComponent()
		{
			this.labelName = new System.Windows.Forms.Label();
			this.comboBoxName = new System.Windows.Forms.ComboBox();
			this.buttonOK = new System.Windows.Forms.Button();
			this.buttonCancel = new System.Windows.Forms.Button();
			this.SuspendLayout();
			// 
			// labelName
			// 
			this.labelName.AutoSize = true;
			this.labelName.Location = new System.Drawing.Point(12, 15);
			this.labelName.Name = "labelName";
			this.labelName.Size = new System.Drawing.Size(75, 13);
			this.labelName.TabIndex = 0;
			this.labelName.Text = "Format name:";
			// 
			// comboBoxName
			// 
			this.comboBoxName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDown;
			this.comboBoxName.Location = new System.Drawing.Point(100, 12);
			this.comboBoxName.Name = "comboBoxName";
			this.comboBoxName.Size = new System.Drawing.Size(230, 21);
			this.comboBoxName.Sorted = true;
			this.comboBoxName.TabIndex = 1;
			// 
			// buttonOK
			// 
			this.buttonOK.Location = new System.Drawing.Point(174, 48);
			this.buttonOK.Name = "buttonOK";
			this.buttonOK.Size = new System.Drawing.Size(75, 25);
			this.buttonOK.TabIndex = 2;
			this.buttonOK.Text = "OK";
			this.buttonOK.UseVisualStyleBackColor = true;
			this.buttonOK.Click += new System.EventHandler(this.buttonOK_Click);
			// 
			// buttonCancel
			// 
			this.buttonCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
			this.buttonCancel.Location = new System.Drawing.Point(255, 48);
			this.buttonCancel.Name = "buttonCancel";
			this.buttonCancel.Size = new System.Drawing.Size(75, 25);
			this.buttonCancel.TabIndex = 3;
			this.buttonCancel.Text = "Cancel";
			this.buttonCancel.UseVisualStyleBackColor = true;
			// 
			// FileFormatSave
			// 
			this.AcceptButton = this.buttonOK;
			this.CancelButton = this.buttonCancel;
			this.ClientSize = new System.Drawing.Size(344, 85);
			this.Controls.Add(this.labelName);
			this.Controls.Add(this.comboBoxName);
			this.Controls.Add(this.buttonOK);
			this.Controls.Add(this.buttonCancel);
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
			this.MaximizeBox = false;
			this.MinimizeBox = false;
			this.Name = "FileFormatSave";
			this.ShowInTaskbar = false;
			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
			this.Text = "Save format";
			this.ResumeLayout(false);
			this.PerformLayout();
		}
		#endregion
	}
}
