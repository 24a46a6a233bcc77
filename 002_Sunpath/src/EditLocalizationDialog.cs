/*
 * Modal editor for a named geographic location whose coordinates must lie within fixed latitude
 * and longitude bounds. The caller sets Place before showing the form. Load copies Place into the
 * fields, and every edit re-validates the fields silently through UpdateGUI, which switches the
 * buttons between browsing, modified and adding states. Save writes the edited place into
 * GeographicLocation's list and also persists it through Sunpath when it is not read-only. Delete
 * removes it from both and moves to a neighbouring entry. OK validates the fields, stores the
 * result in Place and closes with DialogResult.OK.
 */
namespace Sunpath
{
    using Gssoft.Gscad.ApplicationServices;
    using Gssoft.Gscad.Windows;
    using System;
    using System.ComponentModel;
    using System.Windows.Forms;

    internal class EditLocalizationDialog : Form
    {
        /// <summary>
        /// True from a New click until Save or Cancel; while set, the town name is editable and
        /// Save is allowed only for a name not yet in GeographicLocation.Cities.
        /// </summary>
        private bool inAddition;
        private IContainer components;
        private GroupBox groupBox1;
        private MaskedTextBox mtbLongitude;
        private MaskedTextBox mtbLatitude;
        private Label label3;
        private Label label2;
        private Label label1;
        private Button buttonNew;
        private Button buttonSave;
        private Button buttonCancel;
        private Button buttonDelete;
        private TextBox tbCity;
        /// <summary>
        /// Inclusive bounds in degrees, checked by PlaceFromGUI and shown in its error messages.
        /// </summary>
        internal const double latitude_min = 49d;
        internal const double latitude_max = 55d;
        internal const double longitude_min = 14d;
        internal const double longitude_max = 25d;
        private Button buttonOK;
        /// <summary>
        /// Set by PlaceToGUI while it fills the fields, so the TextChanged handlers skip UpdateGUI
        /// during that programmatic fill.
        /// </summary>
        private bool updating;
        private bool modified;
        private ErrorProvider errorProvider1;
        private ToolTip toolTip1;

        internal GeographicLocation Place {get;set;}

        internal EditLocalizationDialog()
        {
            this.InitializeComponent();
        }

        private void buttonCancel_Click(object sender, EventArgs e)
        {
            // Restores the last accepted Place into the fields, which discards both edits and an
            // unfinished addition.
            this.PlaceToGUI(this.Place);
            this.inAddition = false;
            this.UpdateGUI();
        }

        private void buttonDelete_Click(object sender, EventArgs e)
        {
            string message = "Usunąć bieżącą lokalizację z listy przechowywanej przez program? \nOperacji nie będzie można cofnąć.";
            if (DialogResult.Yes != MessageBox.Show(message, "Linijka Słońca", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation))
            {
                return;
            }
            GeographicLocation place = this.PlaceFromGUI(false);
            if (place != null)
            {
                place = RemoveLocation(place);
                this.Place = place;
                PlaceToGUI(place);
                this.UpdateGUI();
            } 
        }

        /// <summary>
        /// Picks the entry to show after deletion by walking Cities.Keys in their enumeration
        /// order, comparing each name with the deleted one. It returns the entry before the first
        /// name that sorts at or after the deleted name, or that entry itself if it comes first, or
        /// the last entry if none does, or null if the list is empty. Example: with keys A, C, E
        /// and D deleted, the walk returns C; with only E left, it returns E.
        /// </summary>
        static private GeographicLocation RemoveLocation(GeographicLocation place)
        {
            string cityName = place.City;
            DeleteCustomLocation(place);
            GeographicLocation.Remove(place);
            GeographicLocation nextPlace = null;
            foreach (string city in GeographicLocation.Cities.Keys)
            {
                place = GeographicLocation.Cities[city];
                if (city.CompareTo(cityName) >= 0)
                {
                    if (nextPlace != null)
                        break;
                    else
                    {
                        nextPlace = place;
                        break;
                    }
                }
                nextPlace = place;
            }
            return nextPlace;
        }

        private void buttonNew_Click(object sender, EventArgs e)
        {
            // Only the name is cleared; the coordinates stay as a starting point for the new
            // entry.
            this.inAddition = true;            
            this.tbCity.Text = "";
            UpdateGUI();
            this.tbCity.Focus();  
        }

        private void buttonOK_Click(object sender, EventArgs e)
        {
            // A failed check shows its message box and leaves the dialog open with Place set to
            // null.
            this.Place = this.PlaceFromGUI(false);
            if (this.Place != null)
            {
                base.DialogResult = DialogResult.OK;
                base.Close();
            }
        }

        private void buttonSave_Click(object sender, EventArgs e)
        {
            GeographicLocation gl = PlaceFromGUI(false);
            if (gl == null)
            {
                return;
            }
            // The in-memory list is updated before the edit is persisted, and Place is updated
            // too, so UpdateGUI afterwards compares the fields with the saved values and reports
            // them as unmodified.
            GeographicLocation.AddOrUpdate(gl);
            Place = gl;
            if (!gl.ReadOnly)
            {
                StoreCustomLocation(gl);
            }
            this.inAddition = false;
            modified = false;
            PlaceToGUI(gl);
            this.UpdateGUI();
        }

        static private void StoreCustomLocation(GeographicLocation place)
        {
            Sunpath.StoreCustomLocation(place);
        }

        static private void DeleteCustomLocation(GeographicLocation place)
        {
            Sunpath.DeleteCustomLocation(place);
        }

        private void mtbLatitude_KeyDown(object sender, KeyEventArgs e)
        {
            // Enter is consumed here, so it does not reach the control and only refreshes the
            // button states.
            if (e.KeyCode == Keys.Return)
            {
                e.Handled = true;
                e.SuppressKeyPress = true;
                UpdateGUI();
            }     
        }

        private void mtbLatitude_TextChanged(object sender, EventArgs e)
        {
            if (updating)
                return;
            this.UpdateGUI();
        }

        private void mtbLongitude_KeyDown(object sender, KeyEventArgs e)
        {
            if(e.KeyCode == Keys.Return)
            {
                e.Handled = true;
                e.SuppressKeyPress =  true;
                UpdateGUI();
            }     
        }

        private void mtbLongitude_Leave(object sender, EventArgs e)
        {
        }

        private void mtbLongitude_TextChanged(object sender, EventArgs e)
        {
            if (updating)
                return;
            this.UpdateGUI();
        }

        private void mtbLongitude_TypeValidationCompleted(object sender, TypeValidationEventArgs e)
        {
        }

        private void mtbLongitude_Validated(object sender, EventArgs e)
        {
        }

        private void mtbLongitude_Validating(object sender, CancelEventArgs e)
        {
        }

        /// <summary>
        /// With silent set to true, the check runs without message boxes, so UpdateGUI can call it
        /// on every keystroke. The checks run in order: latitude, then longitude, then town name,
        /// and the first failure returns null. The limits are the latitude_min to longitude_max
        /// constants.
        /// </summary>
        private GeographicLocation PlaceFromGUI(bool silent)
        {
            double longitude;
            double latitude;
            string message = null;
            // Parsing uses the current culture because no culture is passed, so the decimal
            // separator must match the system settings. Example: 52.2297 passes the check and 48.9
            // fails it.
            if ((!double.TryParse(this.mtbLatitude.Text, out latitude) || (latitude < latitude_min)) || (latitude > latitude_max))
            {
                message = "Szerokość geograficzna powinna być w zakresie " + latitude_min.ToString() + "-" + latitude_max.ToString();
                if (!silent)
                {
                   
                    System.Windows.Forms.MessageBox.Show(message, "Linijka Słońca", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Hand);
                }
                return null;
            }
            if ((!double.TryParse(this.mtbLongitude.Text, out longitude) || (longitude < longitude_min)) || (longitude > longitude_max))
            {
                if (!silent)
                {
                    
                    System.Windows.Forms.MessageBox.Show("Długość geograficzna powinna być w zakresie " + longitude_min.ToString() + "-" + longitude_max.ToString(), "Linijka Słońca", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Hand);
                }
                return null;
            }
            if (this.tbCity.Text.Trim() == "")
            {
                if (!silent)
                {
                    
                    System.Windows.Forms.MessageBox.Show("Nie podano nazwy miejscowości", "Linijka Słońca", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Hand);
                }
                return null;
            }
            // The name is trimmed here, and UpdateGUI trims it the same way for its duplicate-name
            // check.
            return new GeographicLocation(this.tbCity.Text.Trim(), longitude, latitude, false);
        }

        private void PlaceToGUI(GeographicLocation place)
        {
            updating = true;
            if (place != null)
            {
                // The "00.0000" format pads to two integer digits and four decimals, for example
                // 5.5 becomes 05.5000 and 21.01225 rounds to 21.0123, so a value can come back
                // slightly different from what was stored.
                this.mtbLongitude.Text = place.Longitude.ToString("00.0000");
                this.mtbLatitude.Text = place.Latitude.ToString("00.0000");
                this.tbCity.Text = place.City;
            }
            else
            {
                this.mtbLatitude.Text = "";
                this.mtbLongitude.Text = "";
                this.tbCity.Text = "";
            }
            updating = false;
        }

        private void tbCity_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Return)
            {
                e.Handled = true;
                e.SuppressKeyPress = true;
                UpdateGUI();
            }     
        }

        private void tbCity_TextChanged(object sender, EventArgs e)
        {

            if (updating)
                return;
            this.UpdateGUI();
        }

        /// <summary>
        /// Called after Load, after every keystroke and after each button action, so the button
        /// states always follow the current contents of the fields.
        /// </summary>
        private void UpdateGUI()
        {
            GeographicLocation gl = this.PlaceFromGUI(true);
          
            bool placeFromUIisValid = gl != null;
            if (!inAddition)
            {                
                if (!placeFromUIisValid)
                {
                    this.buttonSave.Enabled = true;
                    this.buttonCancel.Enabled = true;
                    this.buttonOK.Enabled = false;
                }
                else
               {
                    // Any difference in name or coordinates from Place counts as a modification.
                    // Example: changing latitude from 52.0000 to 52.5000 enables Save (unless
                    // Place is read-only) and Cancel, and disables New, Delete and OK until the
                    // change is saved or cancelled.
                    modified = inAddition || !gl.City.Equals(this.Place.City) || gl.Longitude != Place.Longitude || gl.Latitude != Place.Latitude;

                    this.buttonNew.Enabled = !modified; 
                    this.buttonDelete.Enabled = !modified && !Place.ReadOnly;
                    this.buttonSave.Enabled = modified && !Place.ReadOnly;
                    this.buttonCancel.Enabled = modified;
                    this.buttonOK.Enabled = !modified;
                    // A read-only place keeps its coordinates locked while browsing; they unlock
                    // only in addition mode.
                    this.mtbLatitude.ReadOnly = Place.ReadOnly;
                    this.mtbLongitude.ReadOnly = Place.ReadOnly;
                }
            }
            else
            {
                this.buttonNew.Enabled = false;
                this.buttonOK.Enabled = false;
                this.buttonDelete.Enabled = false;           
                if (!placeFromUIisValid)
                {
                    this.buttonSave.Enabled = false;
                    this.buttonCancel.Enabled = true;
                }
                else 
                {
                    // This blocks adding a name that already exists as a key, so New cannot
                    // overwrite an entry through Save.
                    this.buttonSave.Enabled = !GeographicLocation.Cities.ContainsKey(this.tbCity.Text.Trim());
                    this.buttonCancel.Enabled = true;
                }
                this.mtbLatitude.ReadOnly = false;
                this.mtbLongitude.ReadOnly = false;
            }
            // The town name doubles as the key, so it can be typed only when adding a new entry.
            tbCity.ReadOnly = !inAddition;

        }
        /// <summary>
        /// Place must already be set by the caller, because the fields and button states are built
        /// from it here.
        /// </summary>
        private void EditLocalizationDialog_Load(object sender, EventArgs e)
        {
            this.PlaceToGUI(Place);     
            UpdateGUI();
        }
        
        protected override void Dispose(bool disposing)
        {
            if (disposing && (this.components != null))
            {
                this.components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Lays out the controls and attaches every handler above, including Load. Only the
        /// latitude box sets TextMaskFormat, and both tooltips show the coordinate ranges with a
        /// comma as the decimal separator.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            this.groupBox1 = new GroupBox();
            this.tbCity = new TextBox();
            this.mtbLongitude = new MaskedTextBox();
            this.mtbLatitude = new MaskedTextBox();
            this.label3 = new Label();
            this.label2 = new Label();
            this.label1 = new Label();
            this.buttonNew = new Button();
            this.buttonSave = new Button();
            this.buttonCancel = new Button();
            this.buttonDelete = new Button();
            this.buttonOK = new Button();
            this.errorProvider1 = new ErrorProvider(this.components);
            this.toolTip1 = new ToolTip(this.components);
            this.groupBox1.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.errorProvider1)).BeginInit();
            base.SuspendLayout();
            this.groupBox1.Controls.Add(this.tbCity);
            this.groupBox1.Controls.Add(this.mtbLongitude);
            this.groupBox1.Controls.Add(this.mtbLatitude);
            this.groupBox1.Controls.Add(this.label3);
            this.groupBox1.Controls.Add(this.label2);
            this.groupBox1.Controls.Add(this.label1);
            this.groupBox1.Location = new System.Drawing.Point(7, 2);
            this.groupBox1.Name = "groupBox1";
            this.groupBox1.Size = new System.Drawing.Size(299, 112);
            this.groupBox1.TabIndex = 0;
            this.groupBox1.TabStop = false;
            this.tbCity.Location = new System.Drawing.Point(86, 17);
            this.tbCity.Name = "tbCity";
            this.tbCity.Size = new System.Drawing.Size(207, 20);
            this.tbCity.TabIndex = 6;
            this.tbCity.TextChanged += new EventHandler(this.tbCity_TextChanged);
            this.tbCity.KeyDown += new KeyEventHandler(this.tbCity_KeyDown);
            this.mtbLongitude.Location = new System.Drawing.Point(212, 75);
            this.mtbLongitude.Margin = new System.Windows.Forms.Padding(6, 3, 3, 3);
            this.mtbLongitude.Name = "mtbLongitude";
            this.mtbLongitude.Size = new System.Drawing.Size(81, 20);
            this.mtbLongitude.TabIndex = 5;
            this.toolTip1.SetToolTip(mtbLongitude ,"Długość geograficzna" +Environment.NewLine +
                "Wpisz długość geograficzną w stopniach z zakresu:" + Environment.NewLine +
                "14,0000 E - 25,0000 E (właściwą dla obszaru Polski)");
            this.mtbLongitude.TypeValidationCompleted += new TypeValidationEventHandler(this.mtbLongitude_TypeValidationCompleted);
            this.mtbLongitude.TextChanged += new EventHandler(this.mtbLongitude_TextChanged);
            this.mtbLongitude.KeyDown += new KeyEventHandler(this.mtbLongitude_KeyDown);
            this.mtbLongitude.Leave += new EventHandler(this.mtbLongitude_Leave);
            this.mtbLongitude.Validating += new CancelEventHandler(this.mtbLongitude_Validating);
            this.mtbLongitude.Validated += new EventHandler(this.mtbLongitude_Validated);
            this.mtbLatitude.Location = new System.Drawing.Point(212, 46);
            this.mtbLatitude.Margin = new System.Windows.Forms.Padding(6, 3, 3, 3);
            this.mtbLatitude.Name = "mtbLatitude";
            this.mtbLatitude.Size = new System.Drawing.Size(81, 20);
            this.mtbLatitude.TabIndex = 4;
            this.mtbLatitude.TextMaskFormat = MaskFormat.ExcludePromptAndLiterals;
            this.toolTip1.SetToolTip(mtbLatitude, "Szerokość geograficzna" + Environment.NewLine +
                "Wpisz szerokość geograficzną w stopniach z zakresu:" + Environment.NewLine +
                "49,0000 N - 55,0000 N (właściwą dla obszaru Polski)");
            this.mtbLatitude.TextChanged += new EventHandler(this.mtbLatitude_TextChanged);
            this.mtbLatitude.KeyDown += new KeyEventHandler(this.mtbLatitude_KeyDown);
            this.label3.AutoSize = true;
            this.label3.Location = new System.Drawing.Point(9, 78);
            this.label3.Name = "label3";
            this.label3.Size = new System.Drawing.Size(115, 13);
            this.label3.TabIndex = 2;
            this.label3.Text = "Długość geograficzna:";
            this.label2.AutoSize = true;
            this.label2.Location = new System.Drawing.Point(9, 49);
            this.label2.Name = "label2";
            this.label2.Size = new System.Drawing.Size(124, 13);
            this.label2.TabIndex = 1;
            this.label2.Text = "Szerokość geograficzna:";
            this.label1.AutoSize = true;
            this.label1.Location = new System.Drawing.Point(9, 20);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(71, 13);
            this.label1.TabIndex = 0;
            this.label1.Text = "Miejscowość:";

            this.buttonNew.Anchor = AnchorStyles.Left | AnchorStyles.Bottom;
            this.buttonNew.Location = new System.Drawing.Point(7, 123);
            this.buttonNew.Name = "buttonNew";
            this.buttonNew.Size = new System.Drawing.Size(55, 23);
            this.buttonNew.TabIndex = 1;
            this.buttonNew.Text = "Nowa";
            this.buttonNew.UseVisualStyleBackColor = true;
            this.buttonNew.Click += new EventHandler(this.buttonNew_Click);
            this.buttonSave.Anchor = AnchorStyles.Left | AnchorStyles.Bottom;
            this.buttonSave.Location = new System.Drawing.Point(129, 123);
            this.buttonSave.Name = "buttonSave";
            this.buttonSave.Size = new System.Drawing.Size(55, 23);
            this.buttonSave.TabIndex = 1;
            this.buttonSave.Text = "Zapisz";
            this.buttonSave.UseVisualStyleBackColor = true;
            this.buttonSave.Click += new EventHandler(this.buttonSave_Click);
            this.buttonCancel.Anchor = AnchorStyles.Left | AnchorStyles.Bottom;
            this.buttonCancel.Location = new System.Drawing.Point(190, 123);
            this.buttonCancel.Name = "buttonCancel";
            this.buttonCancel.Size = new System.Drawing.Size(55, 23);
            this.buttonCancel.TabIndex = 2;
            this.buttonCancel.Text = "Anuluj";
            this.buttonCancel.UseVisualStyleBackColor = true;
            this.buttonCancel.Click += new EventHandler(this.buttonCancel_Click);
            this.buttonDelete.Anchor = AnchorStyles.Left | AnchorStyles.Bottom;
            this.buttonDelete.Location = new System.Drawing.Point(68, 123);
            this.buttonDelete.Name = "buttonDelete";
            this.buttonDelete.Size = new System.Drawing.Size(55, 23);
            this.buttonDelete.TabIndex = 1;
            this.buttonDelete.Text = "Usuń";
            this.buttonDelete.UseVisualStyleBackColor = true;
            this.buttonDelete.Click += new EventHandler(this.buttonDelete_Click);
            this.buttonOK.Anchor = AnchorStyles.Left | AnchorStyles.Bottom;
            this.buttonOK.Location = new System.Drawing.Point(251, 123);
            this.buttonOK.Name = "buttonOK";
            this.buttonOK.Size = new System.Drawing.Size(55, 23);
            this.buttonOK.TabIndex = 2;
            this.buttonOK.Text = "OK";
            this.buttonOK.UseVisualStyleBackColor = true;
            this.buttonOK.Click += new EventHandler(this.buttonOK_Click);
            this.errorProvider1.ContainerControl = this;
            base.AutoScaleDimensions = new System.Drawing.SizeF(6f, 13f);
            base.AutoScaleMode = AutoScaleMode.Font;
            base.ClientSize = new System.Drawing.Size(314, 156);
            base.Controls.Add(this.buttonOK);
            base.Controls.Add(this.buttonCancel);
            base.Controls.Add(this.buttonDelete);
            base.Controls.Add(this.buttonSave);
            base.Controls.Add(this.buttonNew);
            base.Controls.Add(this.groupBox1);
            base.FormBorderStyle = FormBorderStyle.FixedDialog;
            base.MaximizeBox = false;
            base.MinimizeBox = false;
            base.Name = "EditLocalizationDialog";
            base.StartPosition = FormStartPosition.CenterParent;
            this.Text = "Lokalizacja geograficzna";
            base.Load += new EventHandler(this.EditLocalizationDialog_Load);
            this.groupBox1.ResumeLayout(false);
            this.groupBox1.PerformLayout();           
            ((System.ComponentModel.ISupportInitialize)(this.errorProvider1)).EndInit();

            base.ResumeLayout(false);
        }
    }
}
