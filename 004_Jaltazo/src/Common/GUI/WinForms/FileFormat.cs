/*
 * Lets the user describe the column layout of a delimited text point file: which field holds X, Y,
 * Z, R, G, B or Intensity, plus the column separator, the decimal separator and a default color.
 * The constructor reads up to three sample lines. The Load handler sets up two grids: flexColumns
 * maps attributes to columns, and flexPreview shows the split sample. EnableControls re-splits the
 * sample whenever the separator changes. The user maps attributes either by editing combo cells or
 * by dragging headers between the grids, and separator, decimal, color and drag changes all end in
 * Synch. Synch encodes the settings with FormatSelectedFormat and shows the name of a matching
 * saved format, and on OK the encoded string is left in SelectedFormat.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Diagnostics;
using System.IO;
using System.Drawing;
using System.Windows.Forms;
using System.Text;
using C1.Win.C1FlexGrid;
using Jaltazo.Common.Generics;
using Jaltazo.Common.GUI.WinForms;
using Jaltazo.Common.Properties;
using Jaltazo.Common.Structures;

namespace Jaltazo.Common.GUI.WinForms
{
	public class FileFormat : System.Windows.Forms.Form
	{
		/// <summary>
		/// Placeholder item at the top of the predefined-format combo, meaning no stored format is
		/// chosen; the code compares the combo text against it rather than using indexes.
		/// </summary>
		public static String selectString = SingletonBase<Localization>.Instance.GetString(1063);

		/// <summary>
		/// Names of the stored formats, shown in the combo and passed to the save dialog so it
		/// knows the existing names; reloaded after each successful save.
		/// </summary>
		private List<String> names;

		/// <summary>
		/// True when the given path does not exist; the preview then shows generated sample values
		/// instead of file text, and the decimal separator cannot be changed.
		/// </summary>
		private readonly bool noFile;

		/// <summary>
		/// Default point color, written into the format string as its ARGB integer; replaced by a
		/// predefined format or the color dialog.
		/// </summary>
		Color defaultColor = Color.Gold;
		/// <summary>
		/// Which grid the current drag started in: true for flexColumns (attribute headers), false
		/// for flexPreview (sample column headers). Each grid's MouseDown sets it before calling
		/// FlexMouseDown.
		/// </summary>
		bool draggingColumn;
		/// <summary>
		/// Text stripped from dragValue to leave the bare preview column number, e.g. "Column 3"
		/// becomes "3" after trimming.
		/// </summary>
		const String previewCol = "Column";

		/// <summary>
		/// Result read by the caller after OK; rebuilt by FormatSelectedFormat as column tokens
		/// followed by the separator, decimal and color parts.
		/// </summary>
		public String SelectedFormat = "error";

		/// <summary>
		/// Re-entrancy guard, set while code itself changes controls, so that CheckedChanged and
		/// TextChanged handlers do not rebuild the grids or resync halfway through.
		/// </summary>
		private bool meSettingvalues;

		/// <summary>
		/// Raw sample lines, at most three; with no file it holds one entry that EnableControls
		/// replaces with generated text.
		/// </summary>
		readonly List<String> previewLines = new List<String>();

		/// <summary>
		/// Pipe-terminated list of preview column names, e.g. "Column 1|Column 2|Column 3|", used
		/// as the combo list for the attribute cells.
		/// </summary>
		String previewColList = "";

		/// <summary>
		/// Undo record for the tentative change NoDropHere made in flexColumns row 1 while hovering
		/// during a drag: column index (-1 for none) and the text it replaced.
		/// </summary>
		int columnsLastChangedCol = -1;
		String columnsLastChangedValue = "";

		/// <summary>
		/// Undo record for the tentative change NoDropHere made to a flexPreview header while
		/// hovering: column index (-1 for none) and the previous header text.
		/// </summary>
		int previewLastChangedCol = -1;
		String previewLastChangedValue = "";

		/// <summary>
		/// Value picked up at mouse down: the mapped "Column n" text from flexColumns row 1, or the
		/// full preview header such as "Column 2 (Y)".
		/// </summary>
		String dragValue = "";
		/// <summary>
		/// Drag state shared by the mouse handlers: armed flag, active flag, start cell and press
		/// point.
		/// </summary>
		DRAGINFO DragInfo;

		/// <summary>
		/// Help location opened by the Help button, chosen in the constructor.
		/// </summary>
		private String helpPath;

		private System.ComponentModel.IContainer components;
		private System.Windows.Forms.GroupBox groupBoxPredefinedFormat;
		private System.Windows.Forms.ComboBox comboBoxPredefinedFormat;
		private System.Windows.Forms.GroupBox groupBoxColumnSeparator;
		private System.Windows.Forms.TextBox textBoxOther;
		private System.Windows.Forms.RadioButton radioButtonOther;
		private System.Windows.Forms.RadioButton radioButtonTabulator;
		private System.Windows.Forms.RadioButton radioButtonSemicolon;
		private System.Windows.Forms.RadioButton radioButtonComma;
		private System.Windows.Forms.RadioButton radioButtonBlank;
		private System.Windows.Forms.GroupBox groupBox1;
		private C1.Win.C1FlexGrid.C1FlexGrid flexColumns;
		private System.Windows.Forms.Label labelColumns;
		private System.Windows.Forms.Label Preview;
		private C1.Win.C1FlexGrid.C1FlexGrid flexPreview;
		private System.Windows.Forms.GroupBox groupBoxDefaultColor;
		private System.Windows.Forms.Button buttonHelp;
		private System.Windows.Forms.Button buttonCancel;
		private System.Windows.Forms.Button buttonOK;
		private System.Windows.Forms.Panel panelColorPreview;
		private System.Windows.Forms.Button buttonSelectColor;
		private System.Windows.Forms.GroupBox groupBoxDecimalSeparator;
		private System.Windows.Forms.RadioButton radioButtonDecimalComma;
		private System.Windows.Forms.RadioButton radioButtonDecimalPoint;
		private System.Windows.Forms.Button buttonSave;
		private System.Windows.Forms.ToolTip toolTip1;

		/// <summary>
		/// Reads at most the first three lines of filePath as samples; isIndexer only selects the
		/// help location and icon. The grids are configured later in FileFormat_Load, which sizes
		/// the preview rows from previewLines, so the samples must be read here first.
		/// </summary>
		public FileFormat(String filePath, Boolean isIndexer, ref Boolean success)
		{
			this.InitializeComponent();
			

			if (isIndexer)
			{
				helpPath = Help.baseUrlIndexer;
				Icon = Resources.Indexer;
			}
			else
			{
				helpPath = Help.baseUrlAcad;
				Icon = Resources.ACAD;
			}

			success = true;

			//Disable the background processing of windows when updating the control display
			//without this, controls that are slow to update will flicker.
			this.SetStyle(ControlStyles.UserPaint | ControlStyles.AllPaintingInWmPaint | ControlStyles.DoubleBuffer, true);

			//Open the file and read in the test lines for which we will attempt to determine the file format.
			if (File.Exists(filePath))
			{
				String inputLine;
				StreamReader inputFile = null;
				try
				{
					inputFile = new StreamReader(filePath);
					// Stops after three lines. An empty file leaves previewLines empty, which
					// makes EnableControls return before touching the grids.
					while ((inputLine = inputFile.ReadLine()) != null)
					{

						previewLines.Add(inputLine);
						if (previewLines.Count == 3)
							break;
					}
				}
				finally
				{
					// The finally block closes the reader even when reading throws; the exception
					// itself is not caught here.
					if (inputFile != null)
						inputFile.Close();
				}
			}
			else
			{
				// The single placeholder line gives the preview one data row. Disabling the
				// decimal group keeps the encoded decimal at its default point, and the
				// predefined-format loader also skips the decimal in this mode.
				noFile = true;
				previewLines.Add("");
				groupBoxDecimalSeparator.Enabled = false;
			}
		}

		private void radioButtonBlank_CheckedChanged(object sender, System.EventArgs e)
		{
			EnableControls();
		}

		/// <summary>
		/// Splits the samples with the current column separator, rebuilds the preview grid, resets
		/// the attribute mapping to the default order and ends with Synch. Only the first character
		/// of the separator is used for splitting, and empty fields are dropped, so "1,,2" with a
		/// comma gives two fields.
		/// </summary>
		private void EnableControls()
		{

			// Returns at once while another method is setting controls; the flag is cleared again
			// on both exits below.
			if (meSettingvalues) return;
			meSettingvalues = true;

			
			

			// ********************** Get the separator string **********************
			if (radioButtonOther.Checked) textBoxOther.Enabled = true;
			else textBoxOther.Enabled = false;

			// Blank is the fallback. "Other" with an empty text box leaves separatorStr empty,
			// which takes the one-field-per-line path below.
			String separatorStr=" ";
			if (radioButtonComma.Checked) separatorStr=",";
			if (radioButtonSemicolon.Checked) separatorStr=";";
			if (radioButtonTabulator.Checked) separatorStr="\t";
			if (radioButtonOther.Checked) separatorStr=textBoxOther.Text;
			char[] separatorChars = {' '};
			if (separatorStr.Length>0) separatorChars = new char[] {separatorStr[0]};
			// ***************** Convert the strings to String arrays *****************

			if (noFile)
			{
				previewLines.Clear();
				System.Random rand = new Random();
				previewLines.Add(String.Format("{0:0.###}", (rand.NextDouble() * 200) + -100) + separatorStr +
								 String.Format("{0:0.###}", (rand.NextDouble() * 200) + -100) + separatorStr +
								 String.Format("{0:0.###}", (rand.NextDouble() * 200) + -100) + separatorStr +
								 rand.Next(0,255).ToString() + separatorStr +
								 rand.Next(0,255).ToString() + separatorStr +
								 rand.Next(0,255).ToString() + separatorStr +
								 rand.Next(0,255).ToString());
			}
			
			// An empty file leaves nothing to split, so the grids keep their Load-time layout.
			if (previewLines.Count == 0)
			{
				meSettingvalues = false;
				return;
			}

			List<String[]> lines = new List<string[]>();
			for (int k=0; k<previewLines.Count; k++)				
			{
				// With no separator, each whole line becomes a single column.
				if (separatorStr.Length==0)
				{
					lines.Add(new string[] {previewLines[k]});
				}
				else
				{
					lines.Add(previewLines[k].Split(separatorChars,StringSplitOptions.RemoveEmptyEntries));
				}
			}

			// ******************** Create the column arrays ***********************
			flexPreview.Cols.Count=1;

			// Column count was just reset to the hidden column 0 and grows to the widest line plus
			// one; lines of 4, 6 and 5 fields give 7 columns.
			for (int k=0; k<lines.Count; k++)
			{
				// add additional columns if needed
				if (flexPreview.Cols.Count<lines[k].Length+1)
					flexPreview.Cols.Count=lines[k].Length+1;
			}

			// Only headers still empty after the reset get "Column n", grey Unused cells and an
			// entry in previewColList, so each preview column is listed once however many lines
			// have that field.
			previewColList = "";
			for (int k=0; k<lines.Count; k++)
			{
				for (int k1=0; k1<lines[k].Length; k1++)
				{
					// Place the value here.
					if (k1+1==flexPreview.Cols.Count) break;
					// Row 0 is the header and column 0 is hidden, so field k1 of line k lands in
					// cell (k+1, k1+1).
					flexPreview[1+k,1+k1] = lines[k][k1];

					if (flexPreview[0,k1+1]==null)
					{
						flexPreview[0,k1+1] = "Column "+(k1+1).ToString();
						
						// Clear the cells in column below.
						for (int k2=1; k2<flexPreview.Rows.Count; k2++)
						{
							flexPreview.SetCellStyle(k2,k1+1,"Unused");
							// With no file the generated text is wiped here, and SetUsed refills
							// only the columns that end up mapped.
							if (noFile)
							{
								flexPreview[k2,k1+1] = "";
							}
						}

						previewColList += flexPreview[0,k1+1]+"|";
					}
				}
			}

			flexPreview.AutoSizeCols();

			// *********************** Update the Columns contents
			flexColumns[1,1]="";
			flexColumns[1,2]="";
			flexColumns[1,3]="";
			flexColumns[1,4]="";
			flexColumns[1,5]="";
			flexColumns[1,6]="";
			flexColumns[1,7]="";
			// flexColumns row 1 was cleared for all seven attributes just above. Attribute n now
			// maps to preview column n for as many fields as the first line has: a first line of
			// three fields maps X, Y and Z to Column 1 to 3 and leaves R, G, B and Intensity
			// empty. The loop stops when either grid runs out of columns.
			for (int col = 0; col<lines[0].Length; col++)
			{
				int cIndex = col+1;
				if (cIndex==flexColumns.Cols.Count || cIndex==flexPreview.Cols.Count) break;

				// Row 0 of flexColumns holds the attribute name (X … Intensity) that goes into the
				// preview header in brackets.
				String imageType = flexColumns[0,cIndex].ToString();
				flexColumns[1,cIndex] = "Column "+cIndex;
				flexPreview[0,cIndex] = "Column "+cIndex+" ("+imageType+")"; 

				SetUsed(imageType,cIndex);
			}

			// All seven attribute cells get the full list; flexColumns_BeforeEdit narrows it for
			// the cell being edited.
			flexColumns.Cols[1].ComboList = previewColList;
			flexColumns.Cols[2].ComboList = previewColList;
			flexColumns.Cols[3].ComboList = previewColList;
			flexColumns.Cols[4].ComboList = previewColList;
			flexColumns.Cols[5].ComboList = previewColList;
			flexColumns.Cols[6].ComboList = previewColList;
			flexColumns.Cols[7].ComboList = previewColList;
			Synch();
			meSettingvalues = false;
		}

		/// <summary>
		/// Marks preview column index as mapped by removing the Unused style from its data rows.
		/// With no file it also writes one sample value into every row: a number in [-100, 100) for
		/// X, Y and Z, or an integer from 0 to 254 for R, G, B and Intensity. Any other key, such
		/// as BLANK, writes an empty string.
		/// </summary>
		void SetUsed(String key, int index)
		{
			String value = "";
			if (noFile)
			{
				System.Random rand = new Random();
				if (key=="X")
				{
					value = String.Format("{0:0.###}", (rand.NextDouble() * 200) + -100);
				}
				else if (key=="Y")
				{
					value = String.Format("{0:0.###}", (rand.NextDouble() * 200) + -100);
				}
				else if (key=="Z")
				{
					value = String.Format("{0:0.###}", (rand.NextDouble() * 200) + -100);
				}
				else if (key=="R")
				{
					value = rand.Next(0,255).ToString();
				}
				else if (key=="G")
				{
					value = rand.Next(0,255).ToString();
				}
				else if (key=="B")
				{
					value = rand.Next(0,255).ToString();
				}
				else if (key=="Intensity")
				{
					value = rand.Next(0,255).ToString();
				}
			}

			for (int j=1; j < flexPreview.Rows.Count; j++)  // Rows count
			{
				flexPreview.SetCellStyle(j,index,(CellStyle)null);
				if (noFile)
				{
					flexPreview[j,index] = value;
				}
			}
		}

		/// <summary>
		/// After the localized captions, sets up both grids and fills the combo. The "Unused" style
		/// and the preview row count must exist before the final EnableControls call, which uses
		/// both.
		/// </summary>
		private void FileFormat_Load(object sender, System.EventArgs e)
		{
			
			groupBoxPredefinedFormat.Text = SingletonBase<Localization>.Instance.GetString(296);	//"Predefined format"
			toolTip1.SetToolTip(this.comboBoxPredefinedFormat, SingletonBase<Localization>.Instance.GetString(417));	//"Predefined formats"
			groupBoxColumnSeparator.Text = SingletonBase<Localization>.Instance.GetString(418);	//"Column Separator"
			radioButtonOther.Text = SingletonBase<Localization>.Instance.GetString(419);		//"Other"
			radioButtonTabulator.Text = SingletonBase<Localization>.Instance.GetString(420);	//"Tabulator"
			radioButtonSemicolon.Text = SingletonBase<Localization>.Instance.GetString(421);	//"Semicolon"
			radioButtonComma.Text = SingletonBase<Localization>.Instance.GetString(422);		//"Comma"
			radioButtonBlank.Text = SingletonBase<Localization>.Instance.GetString(423);		//"Blank"
			groupBox1.Text = SingletonBase<Localization>.Instance.GetString(424);	//"Column association"
			Preview.Text = SingletonBase<Localization>.Instance.GetString(425);	//"Preview"
			toolTip1.SetToolTip(this.flexPreview, SingletonBase<Localization>.Instance.GetString(426));
			labelColumns.Text = SingletonBase<Localization>.Instance.GetString(427);	//"Columns"
			toolTip1.SetToolTip(this.flexColumns, SingletonBase<Localization>.Instance.GetString(428));
			groupBoxDefaultColor.Text = SingletonBase<Localization>.Instance.GetString(429);	//"Default color"
			buttonSelectColor.Text = SingletonBase<Localization>.Instance.GetString(430);	//"Select Color"
			toolTip1.SetToolTip(this.buttonSelectColor, SingletonBase<Localization>.Instance.GetString(431));	//"Default color of points"
			buttonHelp.Text = SingletonBase<Localization>.Instance.GetString(283);	//"Help"
			buttonCancel.Text = SingletonBase<Localization>.Instance.GetString(347);	//"Cancel"
			buttonOK.Text = SingletonBase<Localization>.Instance.GetString(432);	//"OK"
			groupBoxDecimalSeparator.Text = SingletonBase<Localization>.Instance.GetString(433);	//"Decimal Separator"
			radioButtonDecimalComma.Text = SingletonBase<Localization>.Instance.GetString(434);		//"Comma"
			radioButtonDecimalPoint.Text = SingletonBase<Localization>.Instance.GetString(435);		//"Point"
			buttonSave.Text = SingletonBase<Localization>.Instance.GetString(436);		//"&Save..."
			this.Text = SingletonBase<Localization>.Instance.GetString(437);	//"File format"
			//Localization end
		

			panelColorPreview.BackColor = defaultColor;
		
			
			flexColumns.SelectionMode = SelectionModeEnum.ListBox;
			flexColumns.AllowSorting = AllowSortingEnum.None;
			flexColumns.AllowDragging = AllowDraggingEnum.None;
			flexColumns.Resize += new System.EventHandler(this.flex_Resize);
			flexColumns.AllowDelete=false;

			// flexColumns has row 0 with the attribute names in columns 1 to 7 and row 1 with the
			// preview column each attribute maps to, e.g. "Column 2"; column 0 is hidden.
			flexColumns.Rows.Count = 2;
			flexColumns.Cols.Count = 8;
			flexColumns.Cols.Fixed = 0;
			flexColumns.ExtendLastCol = true;
			flexColumns[0,0] = SingletonBase<Localization>.Instance.GetString(438);	//"Column";
			flexColumns[0,1] = "X";
			flexColumns[0,2] = "Y";
			flexColumns[0,3] = "Z";
			flexColumns[0,4] = "R";
			flexColumns[0,5] = "G";
			flexColumns[0,6] = "B";
			flexColumns[0,7] = "Intensity";

			flexColumns.Cols[0].Visible = false;

			flexColumns.BeforeEdit += new C1.Win.C1FlexGrid.RowColEventHandler(this.flexColumns_BeforeEdit);			
			flexColumns.AfterEdit += new C1.Win.C1FlexGrid.RowColEventHandler(this.flexColumns_AfterEdit);

			

			flexPreview.AllowEditing =false;
			flexPreview.SelectionMode = SelectionModeEnum.ListBox;
			flexPreview.AllowSorting = AllowSortingEnum.None;
			flexPreview.AllowDragging = AllowDraggingEnum.None;
			flexPreview.Resize += new System.EventHandler(this.flex_Resize);
			flexPreview.ExtendLastCol = true;
			flexPreview.AllowDelete=false;

			// One header row plus one row per sample line; with no file that is two rows.
			flexPreview.Rows.Count = previewLines.Count+1;
			flexPreview.Cols.Count = 1;
			flexPreview.Cols.Fixed = 0;
			flexPreview[0,0] =  SingletonBase<Localization>.Instance.GetString(438);	//"Column";
			flexPreview.Cols[0].Visible = false;
			flexPreview.Styles.Add("Unused").BackColor = Color.Silver;

			
			// The placeholder goes in first, followed by the stored format names.
			comboBoxPredefinedFormat.Items.Add(selectString);
			//Predefined
			names = Formats.GetFileFormatNames();
			for (int i=0; i<names.Count; i++)
			{
				comboBoxPredefinedFormat.Items.Add(names[i]);
			}

			// Builds the initial preview and the default attribute order, then sizes rows to the
			// content.
			EnableControls();

			flexPreview.AutoSizeRows();
			flexColumns.AutoSizeRows();
		}

		/// <summary>
		/// Shares the grid width evenly among columns 1 and up, less one pixel each; width 1093
		/// with 8 columns gives 1093/7 - 1 = 155. Returns early when only the hidden column exists,
		/// which avoids a division by zero.
		/// </summary>
		private void flex_Resize(object sender, EventArgs e)
		{
			C1.Win.C1FlexGrid.C1FlexGrid f = (C1.Win.C1FlexGrid.C1FlexGrid)sender;

			if ((f.Cols.Count-1)==0) return;
			int w = f.Width/(f.Cols.Count-1)-1;

			for (int i=1; i<f.Cols.Count; i++)
				f.Cols[i].Width = w;
		}

		/// <summary>
		/// Rebuilds every preview header from flexColumns row 1 after a combo edit. All columns are
		/// first reset to "Column j" and greyed; then a mapping such as "Column 3" in the Y cell is
		/// parsed to 3, and that header becomes "Column 3 (Y)". Synch is not called here.
		/// </summary>
		private void flexColumns_AfterEdit(object sender, C1.Win.C1FlexGrid.RowColEventArgs e)
		{
			// clean up all the preview map temporary data
			for (int j=1; j<flexPreview.Cols.Count; j++)  // Columns count
			{
				flexPreview[0,j] = "Column "+j;
				for (int i=1; i < flexPreview.Rows.Count; i++)  // Rows count
				{
					flexPreview.SetCellStyle(i,j,"Unused");
					if (noFile)
					{
						flexPreview[i,j] = "";
					}
				}
			}

			// Update from FormMap
			for (int i=0; i<flexColumns.Cols.Count; i++)
			{
				if (flexColumns[1,i]!=null && flexColumns[1,i].ToString().Trim().Length>0)
				{
					int col = Convert.ToInt32(flexColumns[1,i].ToString().Replace("Column ",""));
					flexPreview[0,col] = flexColumns[1,i]+" ("+flexColumns[0,i].ToString()+")";
					SetUsed(flexColumns[0,i].ToString(),col);
				}
			}
		}

		/// <summary>
		/// Offers only the preview columns not taken by other attributes. With "Column 1|Column
		/// 2|Column 3|" and X holding Column 1, editing Y offers "Column 2|Column 3| |", where the
		/// trailing blank entry lets the user clear the mapping.
		/// </summary>
		private void flexColumns_BeforeEdit(object sender, C1.Win.C1FlexGrid.RowColEventArgs e)
		{
			// Create the combo list
			String newCombo = previewColList;
			for (int col = 0; col<flexColumns.Cols.Count; col++)
			{
				if (col != e.Col && flexColumns[1,col] !=null &&
					flexColumns[1,col].ToString().Length>0)
				{
					newCombo = newCombo.Replace(flexColumns[1,col]+"|","");
				}
			}
		
			// Every column is already taken, so the edit is cancelled rather than opening an empty
			// list.
			if (newCombo.Length==0)
			{
				e.Cancel=true;
				return;
			}
			flexColumns.Cols[e.Col].ComboList = newCombo + " |";
		}

		private void radioButtonComma_CheckedChanged(object sender, System.EventArgs e)
		{
			EnableControls();
		}

		private void radioButtonSemicolon_CheckedChanged(object sender, System.EventArgs e)
		{
			EnableControls();
		}

		private void radioButtonTabulator_CheckedChanged(object sender, System.EventArgs e)
		{
			EnableControls();
		}

		private void radioButtonOther_CheckedChanged(object sender, System.EventArgs e)
		{
			EnableControls();
		}

		/// <summary>
		/// Cancelling the color dialog leaves the color and the combo unchanged.
		/// </summary>
		private void buttonSelectColor_Click(object sender, System.EventArgs e)
		{
			
			ColorDialog f = new ColorDialog();
			f.Color = defaultColor;
			if (f.ShowDialog(this)==DialogResult.OK)
			{
				defaultColor = f.Color;
				panelColorPreview.BackColor = defaultColor;
				Synch();
			}

		}

		/// <summary>
		/// With a predefined format chosen, the current settings only need to pass validation; with
		/// the placeholder, they must be saved under a name. Either way, the dialog closes with OK
		/// only when that step succeeds.
		/// </summary>
		private void buttonOK_Click(object sender, System.EventArgs e)
		{
			if ((comboBoxPredefinedFormat.Text!=selectString && FormatSelectedFormat(true)) ||
				(comboBoxPredefinedFormat.Text==selectString && Save()))
			{
				// An encoded string that matches no stored format is offered for saving again;
				// cancelling that save keeps this form open.
				if (Formats.GetFileFormatNameByFormat(SelectedFormat)==""&&
					!Save()) return;
				this.DialogResult = DialogResult.OK;
				Close();
			}
		}

		/// <summary>
		/// Encodes the current settings into SelectedFormat and returns false unless X, Y and Z are
		/// all mapped; echo controls the warning box, and Synch passes false to stay silent.
		/// </summary>
		private bool FormatSelectedFormat(bool echo)
		{
			SelectedFormat = "";
			String delimit = " ";
			String decPoint = ".";
			if (radioButtonComma.Checked) delimit = ",";
			if (radioButtonSemicolon.Checked) delimit = ";";
			// A tab is stored as the word "tab", which the predefined-format loader turns back
			// into the Tabulator button.
			if (radioButtonTabulator.Checked) delimit = "tab";
			if (radioButtonOther.Checked) delimit = textBoxOther.Text;
			if (radioButtonDecimalComma.Checked) decPoint = ",";

			bool foundX = false;
			bool foundY = false;
			bool foundZ = false;

			// Each preview header is reduced to its attribute: "Column 2 (Y)" loses "Column 2" and
			// the brackets to give "Y", while a bare "Column 4" becomes "" and is written as
			// BLANK, so every column keeps its position.
			for (int i=1; i<flexPreview.Cols.Count; i++)
			{
				String output = flexPreview[0,i].ToString();
				output = output.Replace("Column "+i.ToString(),"");
				output = output.Trim();
				output = output.Replace("(","");
				output = output.Replace(")","");
				if (output.Length>0)
					SelectedFormat += output + " ";
				else
					SelectedFormat += "BLANK ";

				if (output=="X") foundX = true;
				else if (output=="Y") foundY = true;
				else if (output=="Z") foundZ = true;
			}

			// Echo error if X,Y,Z not selected
			if (!foundX || !foundY || !foundZ)
			{
				// Format
				if (echo) MessageBox.Show(SingletonBase<Localization>.Instance.GetString(440), SingletonBase<Localization>.Instance.GetString(437), MessageBoxButtons.OK, MessageBoxIcon.Warning);	//"You must specify which columns in the file contain X Y Z"	"File format"
				return false;
			}

			// These marker texts are exactly what comboBoxPredefinedFormat_SelectedIndexChanged
			// splits on, in this order.
			SelectedFormat += "Separator: '" + delimit + "'";
			SelectedFormat += " Decimal: '" + decPoint + "'";
			SelectedFormat += " Color: " + defaultColor.ToArgb().ToString();

			return true;
		}

		/// <summary>
		/// Loads a stored format such as "X Y BLANK Z Separator: ';' Decimal: '.' Color: n" by
		/// splitting on "Separator: '", then "' Decimal: '", then "' Color: ". The first part gives
		/// the column tokens and the rest give the separator, decimal and color. A missing or
		/// repeated marker shows the corrupt-format message and resets the combo to the
		/// placeholder.
		/// </summary>
		private void comboBoxPredefinedFormat_SelectedIndexChanged(object sender, System.EventArgs e)
		{
			// The placeholder itself loads nothing; Synch may switch the text back to the name of
			// a matching format.
			if (comboBoxPredefinedFormat.Text==selectString)
			{
				Synch();
				return;
			}

			String format = Formats.GetFileFormatByName( comboBoxPredefinedFormat.Text);
			if (format == "")
			{
				MessageBox.Show(SingletonBase<Localization>.Instance.GetString(441), SingletonBase<Localization>.Instance.GetString(437), MessageBoxButtons.OK, MessageBoxIcon.Error);	//"Format was not found"	"File format"
				Synch();
				return;
			}
		

			// While the flag is set, the radio changes below make EnableControls and the decimal
			// handlers return immediately, so the grid mapping is rebuilt only by the token loop
			// at the end.
			if (!meSettingvalues)
			{
				meSettingvalues = true;
				// The flag is cleared on every way out, the early returns of a damaged format too.
				try
				{
				// Verify that the predefined format string has no errors
			
				if (format.IndexOf("Separator: '")==-1)
				{
					MessageBox.Show(SingletonBase<Localization>.Instance.GetString(442), SingletonBase<Localization>.Instance.GetString(437), MessageBoxButtons.OK, MessageBoxIcon.Error);	//"Cannot open predefined format: The file got currupted"	//"File format"
					comboBoxPredefinedFormat.Text = selectString;
					return;
				}

				String[] outPut = format.Split(new String[]{"Separator: '"},StringSplitOptions.None);
				if (outPut.Length!=2)
				{
					MessageBox.Show(SingletonBase<Localization>.Instance.GetString(442), SingletonBase<Localization>.Instance.GetString(437), MessageBoxButtons.OK, MessageBoxIcon.Error);	//"Cannot open predefined format: The file got currupted"	//"File format"
					comboBoxPredefinedFormat.Text = selectString;
					return;
				}
				// Tokens before the separator marker are the column attributes; "X Y BLANK Z "
				// yields four tokens.
				String[] colPloted = outPut[0].Split(" ".ToCharArray(), StringSplitOptions.RemoveEmptyEntries); 

				if (outPut[1].IndexOf("' Decimal: '")==-1)
				{
					MessageBox.Show(SingletonBase<Localization>.Instance.GetString(442), SingletonBase<Localization>.Instance.GetString(437), MessageBoxButtons.OK, MessageBoxIcon.Error);	//"Cannot open predefined format: The file got currupted"	//"File format"
					comboBoxPredefinedFormat.Text = selectString;
					return;
				}
				outPut =outPut[1].Split(new String[]{"' Decimal: '"},StringSplitOptions.None);
				if (outPut.Length!=2)
				{
					MessageBox.Show(SingletonBase<Localization>.Instance.GetString(442), SingletonBase<Localization>.Instance.GetString(437), MessageBoxButtons.OK, MessageBoxIcon.Error);	//"Cannot open predefined format: The file got currupted"	//"File format"
					comboBoxPredefinedFormat.Text = selectString;
					return;
				}
				String col = outPut[0];
				outPut[1] = outPut[1];
				if (outPut[1].IndexOf("' Color: ")==-1)
				{
					MessageBox.Show(SingletonBase<Localization>.Instance.GetString(442), SingletonBase<Localization>.Instance.GetString(437), MessageBoxButtons.OK, MessageBoxIcon.Error);	//"Cannot open predefined format: The file got currupted"	//"File format"
					comboBoxPredefinedFormat.Text = selectString;
					return;
				}
				outPut =outPut[1].Split(new String[]{"' Color: "},StringSplitOptions.None);
				if (outPut.Length!=2)
				{
					MessageBox.Show(SingletonBase<Localization>.Instance.GetString(442), SingletonBase<Localization>.Instance.GetString(437), MessageBoxButtons.OK, MessageBoxIcon.Error);	//"Cannot open predefined format: The file got currupted"	//"File format"
					comboBoxPredefinedFormat.Text = selectString;
					return;
				}
				String dec = outPut[0];
				String color = outPut[1];

			
				// Any separator other than blank, comma, semicolon or "tab" is treated as an Other
				// character.
				if (col==" ") radioButtonBlank.Checked = true;
				else if(col==",") radioButtonComma.Checked = true;
				else if(col==";") radioButtonSemicolon.Checked = true;
				else if(col=="tab") radioButtonTabulator.Checked = true;
				else
				{
					radioButtonOther.Checked = true;
					textBoxOther.Text = col;
					textBoxOther.Enabled = true;
				}
			
			

				// The decimal setting is applied only when a sample file exists, matching the
				// disabled decimal group in the no-file case.
				if (!noFile)
				{
					radioButtonDecimalPoint.Checked = true;
					if (dec==",") radioButtonDecimalComma.Checked = true;
				}

				try
				{
					// The color text must parse as a 32-bit integer; otherwise the format is
					// reported as corrupt.
					defaultColor = Color.FromArgb(Convert.ToInt32(color));
					panelColorPreview.BackColor = defaultColor;
				}
				catch (Exception)
				{
					MessageBox.Show(SingletonBase<Localization>.Instance.GetString(442), SingletonBase<Localization>.Instance.GetString(437), MessageBoxButtons.OK, MessageBoxIcon.Error);	//"Cannot open predefined format: The file got currupted"	//"File format"
					comboBoxPredefinedFormat.Text = selectString;
					return;
				}

				

				// clean up all the preview map temporary data
				flexColumns[1,1]="";
				flexColumns[1,2]="";
				flexColumns[1,3]="";
				flexColumns[1,4]="";
				flexColumns[1,5]="";
				flexColumns[1,6]="";
				flexColumns[1,7]="";
				// The seven attribute cells were cleared above; here every preview header goes
				// back to "Column j" with grey cells before the tokens are applied.
				for (int j=1; j<flexPreview.Cols.Count; j++)  // Columns count
				{
					flexPreview[0,j] = "Column "+j;
					for (int i=1; i < flexPreview.Rows.Count; i++)  // Rows count
					{
						flexPreview.SetCellStyle(i,j,"Unused");
						if (noFile)
						{
							flexPreview[i,j] = "";
						}
					}
				}


				// Token j maps to preview column j+1, and tokens beyond the preview width are
				// dropped. "Y X Z" puts "Column 2" in the X cell and "Column 1" in the Y cell.
				// BLANK tokens match no attribute but still pass through SetUsed.
				for (int j=0; j<colPloted.Length; j++)
				{
					if (j+1>=flexPreview.Cols.Count) break;
					flexPreview[0,j+1] = "Column "+(j+1)+" ("+colPloted[j]+")";
					SetUsed(colPloted[j],j+1);
					if (colPloted[j]=="X") flexColumns[1,1]="Column "+(j+1);
					else if (colPloted[j]=="Y") flexColumns[1,2]="Column "+(j+1);
					else if (colPloted[j]=="Z") flexColumns[1,3]="Column "+(j+1);
					else if (colPloted[j]=="R") flexColumns[1,4]="Column "+(j+1);
					else if (colPloted[j]=="G") flexColumns[1,5]="Column "+(j+1);
					else if (colPloted[j]=="B") flexColumns[1,6]="Column "+(j+1);
					else if (colPloted[j]=="Intensity") flexColumns[1,7]="Column "+(j+1);
				}
				comboBoxPredefinedFormat.Text = format;
				}
				finally
				{
					meSettingvalues = false;
				}
			}
		}

		/// <summary>
		/// Ignored while the predefined-format loader sets the buttons, so Synch does not overwrite
		/// the combo mid-load.
		/// </summary>
		private void radioButtonDecimalPoint_CheckedChanged(object sender, System.EventArgs e)
		{
			if (meSettingvalues) return;
			Synch();
		}

		private void radioButtonDecimalComma_CheckedChanged(object sender, System.EventArgs e)
		{
			if (meSettingvalues) return;
			Synch();
		}

		/// <summary>
		/// Typing a separator character re-splits the preview like the radio buttons do.
		/// </summary>
		private void textBoxOther_TextChanged(object sender, System.EventArgs e)
		{
			EnableControls();
		}

		private void flexColumns_MouseDown(object sender, System.Windows.Forms.MouseEventArgs e)
		{
			draggingColumn = true;
			FlexMouseDown(e, ref flexColumns);
		}

		/// <summary>
		/// Arms a drag only for a left press on header row 0 of a visible column, and not while a
		/// drag is already active. Records the start cell, press point and the value being carried.
		/// </summary>
		private void FlexMouseDown(System.Windows.Forms.MouseEventArgs e, ref C1.Win.C1FlexGrid.C1FlexGrid flex)
		{
			DragInfo.checkDrag = false;

			int row = flex.MouseRow;
			int col = flex.MouseCol;
			if (e.Button != MouseButtons.Left)
				return;

			if (DragInfo.dragging)
			{
				return; // we are in a drag/drog operation
			}
		

			if (row != 0 || col == 0)
				return;
		
			DragInfo.row = row;
			DragInfo.col = col;

			if (draggingColumn)
			{
				// From flexColumns the carried value is the preview column the attribute maps to,
				// which may be empty.
				if (flex[1,col]!=null)
				{
					dragValue = flex[1,col].ToString();
				}
				else
				{
					dragValue = "";
				}
			}
			else
			{
				// From flexPreview the carried value is the whole header, with the attribute in
				// brackets if mapped.
				dragValue = flex[0,col].ToString();
			}

				
			DragInfo.mouseDown = new Point(e.X, e.Y);
			DragInfo.checkDrag = true;

		}

		private void flexColumns_MouseMove(object sender, System.Windows.Forms.MouseEventArgs e)
		{
			GridMouseMove(e, ref flexColumns);
		}

		/// <summary>
		/// A drag starts only after the pointer moves more than 5 pixels in x plus y: 3 right and 2
		/// down stays put, 4 and 2 starts it. After that, each move calls NoDropHere, which undoes
		/// the previous hover change and applies one for the new position, so the grids preview the
		/// drop live.
		/// </summary>
		private void GridMouseMove(System.Windows.Forms.MouseEventArgs e, ref C1.Win.C1FlexGrid.C1FlexGrid flex)
		{

			if (!DragInfo.checkDrag)
				return;
			if (e.Button != MouseButtons.Left)
				return;

			// only drag if user has moved the mouse a little
			if (Math.Abs(e.X - DragInfo.mouseDown.X) +
				Math.Abs(e.Y - DragInfo.mouseDown.Y) <= 5)
				return;

			DragInfo.dragging = true;
            Cursor c = NoDropHere() ? Cursors.No : Cursors.Hand;

            if (c != flex.Cursor)
			{
                flex.Cursor = c;
			}
			

		}

		private void flexColumns_MouseUp(object sender, System.Windows.Forms.MouseEventArgs e)
		{
			GridMouseUp(ref flexColumns);
		}

		/// <summary>
		/// Ends a drag. NoDropHere runs once more for the release position, replacing the last
		/// hover change with the final outcome.
		/// </summary>
		private void GridMouseUp(ref C1.Win.C1FlexGrid.C1FlexGrid flex)
		{
			DragInfo.checkDrag = false; // we may reach here if we never moved the mouse
			if (!DragInfo.dragging)
				return;
			DragInfo.dragging = false;
			flex.Cursor = Cursors.Default;

			// An invalid target keeps the "value lost" changes NoDropHere just made and only
			// resyncs the combo.
			if (NoDropHere())
			{
				Synch();
				return;
			
			}

			// Clearing the undo records makes the last tentative change permanent; otherwise the
			// next drag's first NoDropHere would revert it.
			columnsLastChangedCol = -1;
			columnsLastChangedValue = "";

			previewLastChangedCol = -1;
			previewLastChangedValue = "";

			Synch();
		
		}

		private void flexPreview_MouseDown(object sender, System.Windows.Forms.MouseEventArgs e)
		{
			draggingColumn = false;
			FlexMouseDown(e, ref flexPreview);
		}

		/// <summary>
		/// Applies the effect of dropping at the current mouse position, after first undoing the
		/// previous tentative change. It handles four cases: attribute onto a preview header,
		/// preview header onto an attribute, and either one released on its own start cell. Any
		/// other position clears the dragged mapping and returns true; every handled case returns
		/// false and leaves undo records for the next call.
		/// </summary>
		private bool NoDropHere()
		{
		
			// Undo last dragging if needed
			if (columnsLastChangedCol!=-1)
			{
				flexColumns[1,columnsLastChangedCol] = columnsLastChangedValue;
			}

			if (previewLastChangedCol!=-1)
			{
				flexPreview[0,previewLastChangedCol] = previewLastChangedValue;
				if (previewLastChangedValue.IndexOf("(")>-1)
				{
					// Re-marks the restored column from the attribute between the brackets:
					// "Column 4 (Z)" yields "Z".
					SetUsed(previewLastChangedValue.Substring(previewLastChangedValue.IndexOf("(")+1,previewLastChangedValue.IndexOf(")")-previewLastChangedValue.IndexOf("(")-1),previewLastChangedCol);
				}
				else
				{
					for (int i=1; i < flexPreview.Rows.Count; i++)  // Rows count
					{
						flexPreview.SetCellStyle(i,previewLastChangedCol,"Unused");
						if (noFile)
						{
							flexPreview[i,previewLastChangedCol] = "";
						}
					}
				}
			
			}

			// Reset variables
			columnsLastChangedCol = -1;
			columnsLastChangedValue = "";

			previewLastChangedCol = -1;
			previewLastChangedValue = "";


			// Attribute of a dragged preview header: "Column 2 (Y)" minus "Column 2", trimmed and
			// unbracketed, gives "Y"; an unmapped header gives "".
			String draggedAttribute = dragValue;
			draggedAttribute = draggedAttribute.Replace("Column "+DragInfo.col.ToString(),"");
			draggedAttribute = draggedAttribute.Trim();
			draggedAttribute = draggedAttribute.Replace("(","");
			draggedAttribute = draggedAttribute.Replace(")","");

			// Preview column number the dragged attribute pointed to: "Column 3" gives "3", and an
			// unmapped attribute gives "".
			String mappedPreviewCol = dragValue.Replace(previewCol,"");
			mappedPreviewCol = mappedPreviewCol.Trim();

			// An attribute dropped on a preview header frees its old preview column, maps to the
			// hovered column and relabels that header. Any other attribute already holding that
			// column is cleared, and both changes are recorded for undo.
			if (flexPreview.MouseRow==0 && flexPreview.MouseCol>0 && draggingColumn)
			{
				// Preview -> Columns
				if (mappedPreviewCol.Length>0)
				{
					flexPreview[0,Convert.ToInt32(mappedPreviewCol)] = ("Column "+mappedPreviewCol);
					// Clear the cells in column below.
					for (int k2=1; k2<flexPreview.Rows.Count; k2++)
					{
						flexPreview.SetCellStyle(k2,Convert.ToInt32(mappedPreviewCol),"Unused");
						if (noFile)
						{
							flexPreview[k2,Convert.ToInt32(mappedPreviewCol)] = "";
						}
					}
				}

				// Add Value.
				String newValue = ("Column "+flexPreview.MouseCol);

				flexColumns[1,DragInfo.col] = newValue;
				

				// Remove old
				previewLastChangedValue = flexPreview[0,flexPreview.MouseCol].ToString();
				previewLastChangedCol = flexPreview.MouseCol;
				flexPreview[0,flexPreview.MouseCol] = ("Column "+flexPreview.MouseCol+" ("+flexColumns[0,DragInfo.col]+")");
				SetUsed(flexColumns[0,DragInfo.col].ToString(),flexPreview.MouseCol);

				// At most one other attribute can hold the new column, so the loop stops after
				// clearing the first match.
				for (int i=1; i<flexColumns.Cols.Count; i++)
				{
					if (DragInfo.col==i || flexColumns[1,i]==null || flexColumns[1,i].ToString()!=newValue) continue;

					columnsLastChangedValue = flexColumns[1,i].ToString();
					columnsLastChangedCol = i;
					flexColumns[1,i] = "";
					break;
				}


				
				return false;
			}
			else if (flexColumns.MouseRow==0 && flexColumns.MouseCol>0 && !draggingColumn)
			{
				// Columns -> Preview
				
				// Remove Old
				flexPreview[0,DragInfo.col] = ("Column "+DragInfo.col+" ("+flexColumns[0,flexColumns.MouseCol]+")");
				// A preview header dropped on an attribute labels that preview column with the
				// attribute and points the attribute at it, recording the attribute's old mapping
				// for undo.
				SetUsed(flexColumns[0,flexColumns.MouseCol].ToString(),DragInfo.col);

				// Add New
				columnsLastChangedValue = flexColumns[1,flexColumns.MouseCol].ToString();
				columnsLastChangedCol = flexColumns.MouseCol;
				flexColumns[1,flexColumns.MouseCol] = ("Column "+DragInfo.col);
				
				// Check if it already existed
				for (int j=1; j<flexPreview.Cols.Count; j++)
				{
					if (DragInfo.col==j) continue;

					// Another preview column already labelled with the same attribute is cleared
					// and recorded, so an attribute never appears on two headers.
					if (flexPreview[0,j].ToString().IndexOf("("+flexColumns[0,flexColumns.MouseCol]+")")>-1)
					{
						previewLastChangedValue = flexPreview[0,j].ToString();
						previewLastChangedCol = j;
						flexPreview[0,j] = ("Column "+j);
						// Clear the cells in column below.
						for (int k2=1; k2<flexPreview.Rows.Count; k2++)
						{
							flexPreview.SetCellStyle(k2,j,"Unused");
							if (noFile)
							{
								flexPreview[k2,j] = "";
							}
						}
						break;
					}
				}	
				return false;
			}
			else if (flexColumns.MouseRow==0 && flexColumns.MouseCol==DragInfo.col && draggingColumn)
			{
				// Column not moved
				flexColumns[1,DragInfo.col] = (dragValue);
				// Released on its own attribute cell: the mapping text is restored, and the
				// preview header it points to is labelled again.
				if (mappedPreviewCol.Length>0)
				{
					flexPreview[0,Convert.ToInt32(mappedPreviewCol)] = ("Column "+mappedPreviewCol+" ("+flexColumns[0,DragInfo.col]+")");
					SetUsed(flexColumns[0,DragInfo.col].ToString(),Convert.ToInt32(mappedPreviewCol));
				}
								
				return false;
			}
			else if (flexPreview.MouseRow==0 && flexPreview.MouseCol==DragInfo.col && !draggingColumn)
			{
				// Column not moved
				flexPreview[0,DragInfo.col] = (dragValue);	
				// Released on its own preview header: the header text is restored and the
				// attribute it named is pointed back at this column.
				SetUsed(draggedAttribute,DragInfo.col);
				if (draggedAttribute=="X") flexColumns[1,1]="Column "+DragInfo.col;
				else if (draggedAttribute=="Y") flexColumns[1,2]="Column "+DragInfo.col;
				else if (draggedAttribute=="Z") flexColumns[1,3]="Column "+DragInfo.col;
				else if (draggedAttribute=="R") flexColumns[1,4]="Column "+DragInfo.col;
				else if (draggedAttribute=="G") flexColumns[1,5]="Column "+DragInfo.col;
				else if (draggedAttribute=="B") flexColumns[1,6]="Column "+DragInfo.col;
				else if (draggedAttribute=="Intensity") flexColumns[1,7]="Column "+DragInfo.col;
				return false;
			}
			else
			{
				// Any other release point drops the dragged mapping: both its attribute cell and
				// its preview header are cleared.
				if (draggingColumn)
				{
					//value is lost
					flexColumns[1,DragInfo.col] = "";

					if (mappedPreviewCol.Length>0)
					{
						flexPreview[0,Convert.ToInt32(mappedPreviewCol)] = ("Column "+mappedPreviewCol);
						// Clear the cells in column below.
						for (int k2=1; k2<flexPreview.Rows.Count; k2++)
						{
							flexPreview.SetCellStyle(k2,Convert.ToInt32(mappedPreviewCol),"Unused");
							if (noFile)
							{
								flexPreview[k2,Convert.ToInt32(mappedPreviewCol)] = "";
							}
						}
					}
				}
				else
				{
					//value is lost
					flexPreview[0,DragInfo.col] = ("Column "+DragInfo.col);
					// Clear the cells in column below.
					for (int k2=1; k2<flexPreview.Rows.Count; k2++)
					{
						flexPreview.SetCellStyle(k2,DragInfo.col,"Unused");
						if (noFile)
						{
							flexPreview[k2,DragInfo.col] = "";
						}
					}

					if (draggedAttribute=="X") flexColumns[1,1]="";
					else if (draggedAttribute=="Y") flexColumns[1,2]="";
					else if (draggedAttribute=="Z") flexColumns[1,3]="";
					else if (draggedAttribute=="R") flexColumns[1,4]="";
					else if (draggedAttribute=="G") flexColumns[1,5]="";
					else if (draggedAttribute=="B") flexColumns[1,6]="";
					else if (draggedAttribute=="Intensity") flexColumns[1,7]="";
				}

				// True tells the caller there is no valid target; the mouse-move handler shows the
				// No cursor for it.
				return true;
			}
		}


		private void flexPreview_MouseMove(object sender, System.Windows.Forms.MouseEventArgs e)
		{
			GridMouseMove(e, ref flexPreview);
		}

		private void flexPreview_MouseUp(object sender, System.Windows.Forms.MouseEventArgs e)
		{
			GridMouseUp(ref flexPreview);
		}

		/// <summary>
		/// Keeps the selection from following the pointer while a header is being dragged; the
		/// preview grid does the same below.
		/// </summary>
		private void flexColumns_BeforeSelChange(object sender, C1.Win.C1FlexGrid.RangeEventArgs e)
		{
			if (DragInfo.dragging)
				e.Cancel = true;
		}

		private void flexPreview_BeforeSelChange(object sender, C1.Win.C1FlexGrid.RangeEventArgs e)
		{
			if (DragInfo.dragging)
				e.Cancel = true;
		}

		private void buttonSave_Click(object sender, System.EventArgs e)
		{
			Save();
		}

		/// <summary>
		/// Validates with a warning, then asks for a name. On OK it stores the encoded string under
		/// that name, reloads the combo list and selects the new name. Returns false on failed
		/// validation or a cancelled dialog.
		/// </summary>
		private bool Save()
		{
			
			if (!FormatSelectedFormat( true)) return false;
			FileFormatSave form = new FileFormatSave(names);
			form.ShowDialog(this);
			if (form.DialogResult==DialogResult.OK)
			{
				Formats.AddFileFormat(SelectedFormat,form.FormatName);
				names.Clear();
				comboBoxPredefinedFormat.Items.Clear();
				comboBoxPredefinedFormat.Items.Add(selectString);
				//Predefined
				names = Formats.GetFileFormatNames();
				for (int i=0; i<names.Count; i++)
				{
					comboBoxPredefinedFormat.Items.Add(names[i]);
				}
				comboBoxPredefinedFormat.Text =  form.FormatName;
				return true;
			}
			return false;
		}

		/// <summary>
		/// Shows the placeholder unless the current settings encode to a valid string that equals a
		/// stored format exactly, in which case that format's name is shown. A different color or
		/// separator alone is enough to fall back to the placeholder.
		/// </summary>
		private void Synch()
		{

			// Synch the combo box with the new values
			comboBoxPredefinedFormat.Text = selectString;
			if (!FormatSelectedFormat(false)) return;

			String newformatname=Formats.GetFileFormatNameByFormat(SelectedFormat);
			if (newformatname!="")
			{
				comboBoxPredefinedFormat.Text = newformatname;
			}
		}

		/// <summary>
		/// The placeholder is taken out while the list is open, so it cannot be picked as a format.
		/// </summary>
		private void comboBoxPredefinedFormat_DropDown(object sender, System.EventArgs e)
		{
			comboBoxPredefinedFormat.Items.Remove(selectString);
		}

		/// <summary>
		/// The placeholder returns at index 0 after the list closes, and becomes the text if
		/// nothing was chosen.
		/// </summary>
		private void comboBoxPredefinedFormat_DropDownClosed(object sender, System.EventArgs e)
		{
			comboBoxPredefinedFormat.Items.Insert(0,selectString);
			if (comboBoxPredefinedFormat.Text=="")
				comboBoxPredefinedFormat.Text = selectString;
		}

		/// <summary>
		/// Opens the help location chosen in the constructor through the shell.
		/// </summary>
		private void buttonHelp_Click(object sender, System.EventArgs e)
		{
			Process.Start(helpPath);
		}



		#region Windows Form Designer generated code
		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			// Disposes the designer's component container only on an explicit dispose, then lets
			// the base form release its controls.
			if( disposing )
			{
				if (components != null) 
				{
					components.Dispose();
				}
			}
			base.Dispose( disposing );
		}

		/// <summary>
		/// Designer layout. The Other text box accepts one character, which matches the
		/// single-character split in EnableControls. Blank and Point start checked, Cancel closes
		/// with DialogResult.Cancel, and the Save button starts hidden, so formats are saved
		/// through OK.
		/// </summary>
		private void InitializeComponent()
		{
			this.components = new System.ComponentModel.Container();
			System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FileFormat));
			this.groupBoxPredefinedFormat = new System.Windows.Forms.GroupBox();
			this.comboBoxPredefinedFormat = new System.Windows.Forms.ComboBox();
			this.groupBoxColumnSeparator = new System.Windows.Forms.GroupBox();
			this.textBoxOther = new System.Windows.Forms.TextBox();
			this.radioButtonOther = new System.Windows.Forms.RadioButton();
			this.radioButtonTabulator = new System.Windows.Forms.RadioButton();
			this.radioButtonSemicolon = new System.Windows.Forms.RadioButton();
			this.radioButtonComma = new System.Windows.Forms.RadioButton();
			this.radioButtonBlank = new System.Windows.Forms.RadioButton();
			this.groupBox1 = new System.Windows.Forms.GroupBox();
			this.Preview = new System.Windows.Forms.Label();
			this.flexPreview = new C1.Win.C1FlexGrid.C1FlexGrid();
			this.labelColumns = new System.Windows.Forms.Label();
			this.flexColumns = new C1.Win.C1FlexGrid.C1FlexGrid();
			this.groupBoxDefaultColor = new System.Windows.Forms.GroupBox();
			this.panelColorPreview = new System.Windows.Forms.Panel();
			this.buttonSelectColor = new System.Windows.Forms.Button();
			this.buttonHelp = new System.Windows.Forms.Button();
			this.buttonCancel = new System.Windows.Forms.Button();
			this.buttonOK = new System.Windows.Forms.Button();
			this.groupBoxDecimalSeparator = new System.Windows.Forms.GroupBox();
			this.radioButtonDecimalComma = new System.Windows.Forms.RadioButton();
			this.radioButtonDecimalPoint = new System.Windows.Forms.RadioButton();
			this.buttonSave = new System.Windows.Forms.Button();
			this.toolTip1 = new System.Windows.Forms.ToolTip(this.components);
			this.groupBoxPredefinedFormat.SuspendLayout();
			this.groupBoxColumnSeparator.SuspendLayout();
			this.groupBox1.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(this.flexPreview)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.flexColumns)).BeginInit();
			this.groupBoxDefaultColor.SuspendLayout();
			this.groupBoxDecimalSeparator.SuspendLayout();
			this.SuspendLayout();
			// 
			// groupBoxPredefinedFormat
			// 
			this.groupBoxPredefinedFormat.Controls.Add(this.comboBoxPredefinedFormat);
			this.groupBoxPredefinedFormat.Location = new System.Drawing.Point(18, 18);
			this.groupBoxPredefinedFormat.Margin = new System.Windows.Forms.Padding(4, 5, 4, 5);
			this.groupBoxPredefinedFormat.Name = "groupBoxPredefinedFormat";
			this.groupBoxPredefinedFormat.Padding = new System.Windows.Forms.Padding(4, 5, 4, 5);
			this.groupBoxPredefinedFormat.Size = new System.Drawing.Size(339, 77);
			this.groupBoxPredefinedFormat.TabIndex = 0;
			this.groupBoxPredefinedFormat.TabStop = false;
			this.groupBoxPredefinedFormat.Text = "!Predefined format";
			// 
			// comboBoxPredefinedFormat
			// 
			this.comboBoxPredefinedFormat.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this.comboBoxPredefinedFormat.FormattingEnabled = true;
			this.comboBoxPredefinedFormat.Location = new System.Drawing.Point(10, 31);
			this.comboBoxPredefinedFormat.Margin = new System.Windows.Forms.Padding(4, 5, 4, 5);
			this.comboBoxPredefinedFormat.Name = "comboBoxPredefinedFormat";
			this.comboBoxPredefinedFormat.Size = new System.Drawing.Size(318, 28);
			this.comboBoxPredefinedFormat.Sorted = true;
			this.comboBoxPredefinedFormat.TabIndex = 0;
			this.toolTip1.SetToolTip(this.comboBoxPredefinedFormat, "!Choose data format for exported file. You can select one of several pre-defined" +
        " formats with parameters.");
			this.comboBoxPredefinedFormat.DropDown += new System.EventHandler(this.comboBoxPredefinedFormat_DropDown);
			this.comboBoxPredefinedFormat.SelectedIndexChanged += new System.EventHandler(this.comboBoxPredefinedFormat_SelectedIndexChanged);
			this.comboBoxPredefinedFormat.DropDownClosed += new System.EventHandler(this.comboBoxPredefinedFormat_DropDownClosed);
			// 
			// groupBoxColumnSeparator
			// 
			this.groupBoxColumnSeparator.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
			this.groupBoxColumnSeparator.Controls.Add(this.textBoxOther);
			this.groupBoxColumnSeparator.Controls.Add(this.radioButtonOther);
			this.groupBoxColumnSeparator.Controls.Add(this.radioButtonTabulator);
			this.groupBoxColumnSeparator.Controls.Add(this.radioButtonSemicolon);
			this.groupBoxColumnSeparator.Controls.Add(this.radioButtonComma);
			this.groupBoxColumnSeparator.Controls.Add(this.radioButtonBlank);
			this.groupBoxColumnSeparator.Location = new System.Drawing.Point(18, 106);
			this.groupBoxColumnSeparator.Margin = new System.Windows.Forms.Padding(4, 5, 4, 5);
			this.groupBoxColumnSeparator.Name = "groupBoxColumnSeparator";
			this.groupBoxColumnSeparator.Padding = new System.Windows.Forms.Padding(4, 5, 4, 5);
			this.groupBoxColumnSeparator.Size = new System.Drawing.Size(1116, 66);
			this.groupBoxColumnSeparator.TabIndex = 1;
			this.groupBoxColumnSeparator.TabStop = false;
			this.groupBoxColumnSeparator.Text = "!Column Separator";
			// 
			// textBoxOther
			// 
			this.textBoxOther.Enabled = false;
			this.textBoxOther.Location = new System.Drawing.Point(516, 25);
			this.textBoxOther.Margin = new System.Windows.Forms.Padding(4, 5, 4, 5);
			this.textBoxOther.MaxLength = 1;
			this.textBoxOther.Name = "textBoxOther";
			this.textBoxOther.Size = new System.Drawing.Size(46, 26);
			this.textBoxOther.TabIndex = 5;
			this.textBoxOther.TextChanged += new System.EventHandler(this.textBoxOther_TextChanged);
			// 
			// radioButtonOther
			// 
			this.radioButtonOther.AutoSize = true;
			this.radioButtonOther.Location = new System.Drawing.Point(430, 31);
			this.radioButtonOther.Margin = new System.Windows.Forms.Padding(4, 5, 4, 5);
			this.radioButtonOther.Name = "radioButtonOther";
			this.radioButtonOther.Size = new System.Drawing.Size(78, 24);
			this.radioButtonOther.TabIndex = 4;
			this.radioButtonOther.Text = "!Other";
			this.radioButtonOther.UseVisualStyleBackColor = true;
			this.radioButtonOther.CheckedChanged += new System.EventHandler(this.radioButtonOther_CheckedChanged);
			// 
			// radioButtonTabulator
			// 
			this.radioButtonTabulator.AutoSize = true;
			this.radioButtonTabulator.Location = new System.Drawing.Point(316, 31);
			this.radioButtonTabulator.Margin = new System.Windows.Forms.Padding(4, 5, 4, 5);
			this.radioButtonTabulator.Name = "radioButtonTabulator";
			this.radioButtonTabulator.Size = new System.Drawing.Size(105, 24);
			this.radioButtonTabulator.TabIndex = 3;
			this.radioButtonTabulator.Text = "!Tabulator";
			this.radioButtonTabulator.UseVisualStyleBackColor = true;
			this.radioButtonTabulator.CheckedChanged += new System.EventHandler(this.radioButtonTabulator_CheckedChanged);
			// 
			// radioButtonSemicolon
			// 
			this.radioButtonSemicolon.AutoSize = true;
			this.radioButtonSemicolon.Location = new System.Drawing.Point(196, 31);
			this.radioButtonSemicolon.Margin = new System.Windows.Forms.Padding(4, 5, 4, 5);
			this.radioButtonSemicolon.Name = "radioButtonSemicolon";
			this.radioButtonSemicolon.Size = new System.Drawing.Size(108, 24);
			this.radioButtonSemicolon.TabIndex = 2;
			this.radioButtonSemicolon.Text = "Semicolon";
			this.radioButtonSemicolon.UseVisualStyleBackColor = true;
			this.radioButtonSemicolon.CheckedChanged += new System.EventHandler(this.radioButtonSemicolon_CheckedChanged);
			// 
			// radioButtonComma
			// 
			this.radioButtonComma.AutoSize = true;
			this.radioButtonComma.Location = new System.Drawing.Point(98, 31);
			this.radioButtonComma.Margin = new System.Windows.Forms.Padding(4, 5, 4, 5);
			this.radioButtonComma.Name = "radioButtonComma";
			this.radioButtonComma.Size = new System.Drawing.Size(93, 24);
			this.radioButtonComma.TabIndex = 1;
			this.radioButtonComma.Text = "!Comma";
			this.radioButtonComma.UseVisualStyleBackColor = true;
			this.radioButtonComma.CheckedChanged += new System.EventHandler(this.radioButtonComma_CheckedChanged);
			// 
			// radioButtonBlank
			// 
			this.radioButtonBlank.AutoSize = true;
			this.radioButtonBlank.Checked = true;
			this.radioButtonBlank.Location = new System.Drawing.Point(10, 31);
			this.radioButtonBlank.Margin = new System.Windows.Forms.Padding(4, 5, 4, 5);
			this.radioButtonBlank.Name = "radioButtonBlank";
			this.radioButtonBlank.Size = new System.Drawing.Size(78, 24);
			this.radioButtonBlank.TabIndex = 0;
			this.radioButtonBlank.TabStop = true;
			this.radioButtonBlank.Text = "!Blank";
			this.radioButtonBlank.UseVisualStyleBackColor = true;
			this.radioButtonBlank.CheckedChanged += new System.EventHandler(this.radioButtonBlank_CheckedChanged);
			// 
			// groupBox1
			// 
			this.groupBox1.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
			this.groupBox1.Controls.Add(this.Preview);
			this.groupBox1.Controls.Add(this.flexPreview);
			this.groupBox1.Controls.Add(this.labelColumns);
			this.groupBox1.Controls.Add(this.flexColumns);
			this.groupBox1.Location = new System.Drawing.Point(18, 182);
			this.groupBox1.Margin = new System.Windows.Forms.Padding(4, 5, 4, 5);
			this.groupBox1.Name = "groupBox1";
			this.groupBox1.Padding = new System.Windows.Forms.Padding(4, 5, 4, 5);
			this.groupBox1.Size = new System.Drawing.Size(1114, 262);
			this.groupBox1.TabIndex = 2;
			this.groupBox1.TabStop = false;
			this.groupBox1.Text = "Column association";
			// 
			// Preview
			// 
			this.Preview.AutoSize = true;
			this.Preview.Location = new System.Drawing.Point(10, 137);
			this.Preview.Margin = new System.Windows.Forms.Padding(4, 0, 4, 0);
			this.Preview.Name = "Preview";
			this.Preview.Size = new System.Drawing.Size(67, 20);
			this.Preview.TabIndex = 5;
			this.Preview.Text = "Preview:";
			// 
			// flexPreview
			// 
			this.flexPreview.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
			this.flexPreview.ColumnInfo = "0,0,0,0,0,85,Columns:";
			this.flexPreview.Location = new System.Drawing.Point(10, 166);
			this.flexPreview.Margin = new System.Windows.Forms.Padding(4, 5, 4, 5);
			this.flexPreview.Name = "flexPreview";
			this.flexPreview.Rows.DefaultSize = 17;
			this.flexPreview.Size = new System.Drawing.Size(1093, 84);
			this.flexPreview.TabIndex = 4;
			this.toolTip1.SetToolTip(this.flexPreview, "!Choose alternately which parameter of exported data will be putted in Column 1, " +
        "Column 2, ets. till you form the complete row of exported ASCII file.");
			this.flexPreview.BeforeSelChange += new C1.Win.C1FlexGrid.RangeEventHandler(this.flexPreview_BeforeSelChange);
			this.flexPreview.MouseDown += new System.Windows.Forms.MouseEventHandler(this.flexPreview_MouseDown);
			this.flexPreview.MouseMove += new System.Windows.Forms.MouseEventHandler(this.flexPreview_MouseMove);
			this.flexPreview.MouseUp += new System.Windows.Forms.MouseEventHandler(this.flexPreview_MouseUp);
			// 
			// labelColumns
			// 
			this.labelColumns.AutoSize = true;
			this.labelColumns.Location = new System.Drawing.Point(10, 26);
			this.labelColumns.Margin = new System.Windows.Forms.Padding(4, 0, 4, 0);
			this.labelColumns.Name = "labelColumns";
			this.labelColumns.Size = new System.Drawing.Size(75, 20);
			this.labelColumns.TabIndex = 3;
			this.labelColumns.Text = "Columns:";
			// 
			// flexColumns
			// 
			this.flexColumns.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
			this.flexColumns.ColumnInfo = resources.GetString("flexColumns.ColumnInfo");
			this.flexColumns.Location = new System.Drawing.Point(10, 55);
			this.flexColumns.Margin = new System.Windows.Forms.Padding(4, 5, 4, 5);
			this.flexColumns.Name = "flexColumns";
			this.flexColumns.Rows.DefaultSize = 17;
			this.flexColumns.Size = new System.Drawing.Size(1093, 75);
			this.flexColumns.TabIndex = 2;
			this.toolTip1.SetToolTip(this.flexColumns, "!Choose the parameters you want to export to ASCII file and select appropriate co" +
        "lumn from combo-box for this parameter or just drug-and-drop it to appropriate c" +
        "olumn heading of Preview window.");
			this.flexColumns.BeforeSelChange += new C1.Win.C1FlexGrid.RangeEventHandler(this.flexColumns_BeforeSelChange);
			this.flexColumns.MouseDown += new System.Windows.Forms.MouseEventHandler(this.flexColumns_MouseDown);
			this.flexColumns.MouseMove += new System.Windows.Forms.MouseEventHandler(this.flexColumns_MouseMove);
			this.flexColumns.MouseUp += new System.Windows.Forms.MouseEventHandler(this.flexColumns_MouseUp);
			// 
			// groupBoxDefaultColor
			// 
			this.groupBoxDefaultColor.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
			this.groupBoxDefaultColor.Controls.Add(this.panelColorPreview);
			this.groupBoxDefaultColor.Controls.Add(this.buttonSelectColor);
			this.groupBoxDefaultColor.Location = new System.Drawing.Point(368, 18);
			this.groupBoxDefaultColor.Margin = new System.Windows.Forms.Padding(4, 5, 4, 5);
			this.groupBoxDefaultColor.Name = "groupBoxDefaultColor";
			this.groupBoxDefaultColor.Padding = new System.Windows.Forms.Padding(4, 5, 4, 5);
			this.groupBoxDefaultColor.Size = new System.Drawing.Size(765, 78);
			this.groupBoxDefaultColor.TabIndex = 3;
			this.groupBoxDefaultColor.TabStop = false;
			this.groupBoxDefaultColor.Text = "!Default color";
			// 
			// panelColorPreview
			// 
			this.panelColorPreview.Location = new System.Drawing.Point(166, 28);
			this.panelColorPreview.Margin = new System.Windows.Forms.Padding(4, 5, 4, 5);
			this.panelColorPreview.Name = "panelColorPreview";
			this.panelColorPreview.Size = new System.Drawing.Size(48, 35);
			this.panelColorPreview.TabIndex = 1;
			// 
			// buttonSelectColor
			// 
			this.buttonSelectColor.Location = new System.Drawing.Point(9, 28);
			this.buttonSelectColor.Margin = new System.Windows.Forms.Padding(4, 5, 4, 5);
			this.buttonSelectColor.Name = "buttonSelectColor";
			this.buttonSelectColor.Size = new System.Drawing.Size(148, 35);
			this.buttonSelectColor.TabIndex = 0;
			this.buttonSelectColor.Text = "!Select Color";
			this.toolTip1.SetToolTip(this.buttonSelectColor, "!Set default color for exported Point Cloud Object.");
			this.buttonSelectColor.UseVisualStyleBackColor = true;
			this.buttonSelectColor.Click += new System.EventHandler(this.buttonSelectColor_Click);
			// 
			// buttonHelp
			// 
			this.buttonHelp.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
			this.buttonHelp.Location = new System.Drawing.Point(898, 528);
			this.buttonHelp.Margin = new System.Windows.Forms.Padding(4, 5, 4, 5);
			this.buttonHelp.Name = "buttonHelp";
			this.buttonHelp.Size = new System.Drawing.Size(112, 35);
			this.buttonHelp.TabIndex = 4;
			this.buttonHelp.Text = "!Help";
			this.buttonHelp.UseVisualStyleBackColor = true;
			this.buttonHelp.Click += new System.EventHandler(this.buttonHelp_Click);
			// 
			// buttonCancel
			// 
			this.buttonCancel.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
			this.buttonCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
			this.buttonCancel.Location = new System.Drawing.Point(777, 528);
			this.buttonCancel.Margin = new System.Windows.Forms.Padding(4, 5, 4, 5);
			this.buttonCancel.Name = "buttonCancel";
			this.buttonCancel.Size = new System.Drawing.Size(112, 35);
			this.buttonCancel.TabIndex = 5;
			this.buttonCancel.Text = "!Cancel";
			this.buttonCancel.UseVisualStyleBackColor = true;
			// 
			// buttonOK
			// 
			this.buttonOK.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
			this.buttonOK.Location = new System.Drawing.Point(1020, 528);
			this.buttonOK.Margin = new System.Windows.Forms.Padding(4, 5, 4, 5);
			this.buttonOK.Name = "buttonOK";
			this.buttonOK.Size = new System.Drawing.Size(112, 35);
			this.buttonOK.TabIndex = 6;
			this.buttonOK.Text = "!OK";
			this.buttonOK.UseVisualStyleBackColor = true;
			this.buttonOK.Click += new System.EventHandler(this.buttonOK_Click);
			// 
			// groupBoxDecimalSeparator
			// 
			this.groupBoxDecimalSeparator.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
			this.groupBoxDecimalSeparator.Controls.Add(this.radioButtonDecimalComma);
			this.groupBoxDecimalSeparator.Controls.Add(this.radioButtonDecimalPoint);
			this.groupBoxDecimalSeparator.Location = new System.Drawing.Point(18, 452);
			this.groupBoxDecimalSeparator.Margin = new System.Windows.Forms.Padding(4, 5, 4, 5);
			this.groupBoxDecimalSeparator.Name = "groupBoxDecimalSeparator";
			this.groupBoxDecimalSeparator.Padding = new System.Windows.Forms.Padding(4, 5, 4, 5);
			this.groupBoxDecimalSeparator.Size = new System.Drawing.Size(1116, 66);
			this.groupBoxDecimalSeparator.TabIndex = 6;
			this.groupBoxDecimalSeparator.TabStop = false;
			this.groupBoxDecimalSeparator.Text = "!Decimal Separator";
			// 
			// radioButtonDecimalComma
			// 
			this.radioButtonDecimalComma.AutoSize = true;
			this.radioButtonDecimalComma.Location = new System.Drawing.Point(98, 31);
			this.radioButtonDecimalComma.Margin = new System.Windows.Forms.Padding(4, 5, 4, 5);
			this.radioButtonDecimalComma.Name = "radioButtonDecimalComma";
			this.radioButtonDecimalComma.Size = new System.Drawing.Size(93, 24);
			this.radioButtonDecimalComma.TabIndex = 1;
			this.radioButtonDecimalComma.Text = "!Comma";
			this.radioButtonDecimalComma.UseVisualStyleBackColor = true;
			this.radioButtonDecimalComma.CheckedChanged += new System.EventHandler(this.radioButtonDecimalComma_CheckedChanged);
			// 
			// radioButtonDecimalPoint
			// 
			this.radioButtonDecimalPoint.AutoSize = true;
			this.radioButtonDecimalPoint.Checked = true;
			this.radioButtonDecimalPoint.Location = new System.Drawing.Point(10, 31);
			this.radioButtonDecimalPoint.Margin = new System.Windows.Forms.Padding(4, 5, 4, 5);
			this.radioButtonDecimalPoint.Name = "radioButtonDecimalPoint";
			this.radioButtonDecimalPoint.Size = new System.Drawing.Size(74, 24);
			this.radioButtonDecimalPoint.TabIndex = 0;
			this.radioButtonDecimalPoint.TabStop = true;
			this.radioButtonDecimalPoint.Text = "!Point";
			this.radioButtonDecimalPoint.UseVisualStyleBackColor = true;
			this.radioButtonDecimalPoint.CheckedChanged += new System.EventHandler(this.radioButtonDecimalPoint_CheckedChanged);
			// 
			// buttonSave
			// 
			this.buttonSave.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
			this.buttonSave.Location = new System.Drawing.Point(18, 526);
			this.buttonSave.Margin = new System.Windows.Forms.Padding(4, 5, 4, 5);
			this.buttonSave.Name = "buttonSave";
			this.buttonSave.Size = new System.Drawing.Size(112, 35);
			this.buttonSave.TabIndex = 7;
			this.buttonSave.Text = "!Save";
			this.buttonSave.UseVisualStyleBackColor = true;
			this.buttonSave.Visible = false;
			this.buttonSave.Click += new System.EventHandler(this.buttonSave_Click);
			// 
			// FileFormat
			// 
			this.AutoScaleDimensions = new System.Drawing.SizeF(9F, 20F);
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.AutoSize = true;
			this.ClientSize = new System.Drawing.Size(1150, 572);
			this.Controls.Add(this.buttonSave);
			this.Controls.Add(this.groupBoxDecimalSeparator);
			this.Controls.Add(this.buttonOK);
			this.Controls.Add(this.buttonCancel);
			this.Controls.Add(this.buttonHelp);
			this.Controls.Add(this.groupBoxDefaultColor);
			this.Controls.Add(this.groupBox1);
			this.Controls.Add(this.groupBoxColumnSeparator);
			this.Controls.Add(this.groupBoxPredefinedFormat);
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
			this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
			this.Margin = new System.Windows.Forms.Padding(4, 5, 4, 5);
			this.MinimumSize = new System.Drawing.Size(614, 585);
			this.Name = "FileFormat";
			this.ShowInTaskbar = false;
			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
			this.Text = "!File Format";
			this.Load += new System.EventHandler(this.FileFormat_Load);
			this.groupBoxPredefinedFormat.ResumeLayout(false);
			this.groupBoxColumnSeparator.ResumeLayout(false);
			this.groupBoxColumnSeparator.PerformLayout();
			this.groupBox1.ResumeLayout(false);
			this.groupBox1.PerformLayout();
			((System.ComponentModel.ISupportInitialize)(this.flexPreview)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.flexColumns)).EndInit();
			this.groupBoxDefaultColor.ResumeLayout(false);
			this.groupBoxDecimalSeparator.ResumeLayout(false);
			this.groupBoxDecimalSeparator.PerformLayout();
			this.ResumeLayout(false);

		}
		#endregion

	}
}
