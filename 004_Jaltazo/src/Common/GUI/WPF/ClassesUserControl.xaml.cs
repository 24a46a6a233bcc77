/*
 * Backs a WPF panel that hosts data, logic and clipping-box tabs and shows a red, yellow or green
 * status for the view section. Most bound properties keep a backing field and raise
 * PropertyChanged through OnPropertyChanged only when the value really changes. The snap settings
 * instead read the shared registry cache key on every get, and the clip-in-clip flag is written
 * there on each change. SetPreviewStatus and UpdateActiveClipStatus choose the status image and
 * tooltip from point counts and a liveness result queried on JaltazoNative.Instance. The
 * constructor sets fields and registry-backed values before InitializeComponent, then wires the
 * XAML-created tabs and lists and hides tabs by the kind of host process.
 */
using System;
using System.ComponentModel;
using System.Globalization;
using System.Linq;
using System.Runtime.CompilerServices;
using System.Threading.Tasks;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Controls.Primitives;
using System.Windows.Data;
using System.Windows.Input;
using System.Windows.Media.Imaging;
using Iera.UtilsManaged;
using Jaltazo.Common.Events;
using Jaltazo.Common.GUI.WinForms;
using Jaltazo.Common.Win32;

namespace Jaltazo.Common.GUI.WPF
{
    /// <summary>
    /// Interaction logic for ClassesUserControl.xaml
    /// </summary>
    public partial class ClassesUserControl : UserControl, INotifyPropertyChanged
    {
        private bool isViewSectionStatusEnabled;

        /// <summary>
        /// Computed rather than stored: true only while the view section is active and IsAlive()
        /// returns anything other than 1. Because of this, IsViewSectionActive and
        /// UpdateActiveClipStatus raise a change for this name themselves.
        /// </summary>
        public bool IsViewSectionStatusEnabled
        {
            get
            {
                return IsViewSectionActive && JaltazoNative.Instance.IsAlive() != 1;
            }
            set {
                if (isViewSectionStatusEnabled == value)
                {
                    return;
                }
                OnPropertyChanged();
            }
        }

        private bool isViewSectionActive;

        public bool IsViewSectionActive
        {
            get
            {
                return this.isViewSectionActive;
            }
            set
            {
                if (isViewSectionActive == value)
                {
                    return;
                }
                // toggleStatus is created by InitializeComponent, so it can be null when this
                // setter runs from the constructor; any real change unchecks the toggle.
                if (toggleStatus is not null)
                {
                    toggleStatus.IsChecked = false;
                }
                isViewSectionActive = value;
                // Activating refreshes the snap bindings and the live status; deactivating falls
                // back to the point-count preview status.
                if (isViewSectionActive)
                {
                    UpdateActiveClipStatus();
                }
                else
                {
                    SetPreviewStatus();
                }
                OnPropertyChanged();
                // The computed IsViewSectionStatusEnabled depends on this flag, so its bindings
                // are told to re-read it.
                OnPropertyChanged("IsViewSectionStatusEnabled");
            }
        }

        /// <summary>
        /// Chooses red or yellow by comparing the skeleton point count to a scaled limit. The limit
        /// is the threshold count times the density percent, truncated to int. For example, a
        /// threshold of 2,000,000 at 25 % gives 500,000, so 600,000 points shows red while exactly
        /// 500,000 points shows yellow.
        /// </summary>
        private void SetPreviewStatus()
        {
            int threshold = (int)(JaltazoNative.Instance.GetPointCountSkeletThreshold() * (JaltazoNative.Instance.GetSkeletDensityPercent() / 100.0));                            

            if (JaltazoNative.Instance.GetSkeletPointCount() > threshold)
            {
                // too many points
                
                ViewSectionStatusImageSource = new BitmapImage(new Uri("pack://application:,,,/Jaltazo.Common;component/Resources/StatusRed.png"));
                ViewSectionStatusToolTip = Localization.Instance.GetString(1347);
            }
            else
            {
                ViewSectionStatusImageSource = new BitmapImage(new Uri("pack://application:,,,/Jaltazo.Common;component/Resources/StatusYellow.png"));
                // Yellow uses the same localized text as red, with " 100 %" appended.
                ViewSectionStatusToolTip = $"{Localization.Instance.GetString(1347)} 100 %";
            }
        }

        /// <summary>
        /// Called from IsViewSectionActive and public for use after the native state changes. The
        /// snap properties have no fields of their own, so raising their names makes bindings
        /// re-read the registry.
        /// </summary>
        public void UpdateActiveClipStatus()
        {
            OnPropertyChanged("IsSnapOn");
            OnPropertyChanged("IsSnapOnL");
            OnPropertyChanged("IsSnapOnN");
            OnPropertyChanged("IsSnapOnH");
            // An IsAlive() result of 0 falls back to the red/yellow preview; any other result
            // shows green with localized text 1348.
            if (JaltazoNative.Instance.IsAlive() == 0)
            {
                /* not alive */
                SetPreviewStatus();
            }
            else
            {
                ViewSectionStatusImageSource = new BitmapImage(new Uri("pack://application:,,,/Jaltazo.Common;component/Resources/StatusGreen.png"));
                ViewSectionStatusToolTip = Localization.Instance.GetString(1348);
            }

            // Raised last so the enabled state is re-evaluated after the image and tooltip are in
            // place.
            OnPropertyChanged("IsViewSectionStatusEnabled");
        }

        /// <summary>
        /// The image and tooltip properties share one pattern: store and notify only when the value
        /// differs. Images are compared with object.Equals and text with ordinal string.Equals. A
        /// BitmapImage is a DependencyObject with reference equality, so a freshly built image for
        /// the same resource still counts as a change and notifies.
        /// </summary>
        private BitmapImage expandCollapseImageSource;
        public BitmapImage ExpandCollapseImageSource
        {
            get
            {
                return this.expandCollapseImageSource;
            }
            set
            {
                if (object.Equals(this.expandCollapseImageSource, value))
                {
                    return;
                }
                this.expandCollapseImageSource = value;
                OnPropertyChanged();
            }
        }

        private BitmapImage viewSectionInViewSectionImageSource;
        public BitmapImage ViewSectionInViewSectionImageSource
        {
            get
            {
                return this.viewSectionInViewSectionImageSource;
            }
            set
            {
                if (object.Equals(this.viewSectionInViewSectionImageSource, value))
                {
                    return;
                }
                this.viewSectionInViewSectionImageSource = value;
                OnPropertyChanged();
            }
        }

        private BitmapImage viewSectionStatusImageSource;
        public BitmapImage ViewSectionStatusImageSource
        {
            get
            {
                return this.viewSectionStatusImageSource;
            }
            set
            {
                if (object.Equals(this.viewSectionStatusImageSource, value))
                {
                    return;
                }
                this.viewSectionStatusImageSource = value;
                OnPropertyChanged();
            }
        }

        private string viewSectionStatusToolTip;
        public string ViewSectionStatusToolTip
        {
            get
            {
                return this.viewSectionStatusToolTip;
            }
            set
            {
                if (string.Equals(this.viewSectionStatusToolTip, value))
                {
                    return;
                }
                this.viewSectionStatusToolTip = value;
                OnPropertyChanged();
            }
        }

        private bool expandCollapseEnabled;

        public bool ExpandCollapseEnabled
        {
            get
            {
                return this.expandCollapseEnabled;
            }
            set
            {
                if (this.expandCollapseEnabled == value)
                {
                    return;
                }
                this.expandCollapseEnabled = value;
                OnPropertyChanged();
            }
        }

        private string expandCollapseToolTip;
        public string ExpandCollapseToolTip
        {
            get
            {
                return this.expandCollapseToolTip;
            }
            set
            {
                if (string.Equals(this.expandCollapseToolTip, value))
                {
                    return;
                }
                this.expandCollapseToolTip = value;
                OnPropertyChanged();
            }
        }

        private string isViewSectionInViewSectionToolTip;
        public string IsViewSectionInViewSectionToolTip
        {
            get
            {
                return this.isViewSectionInViewSectionToolTip;
            }
            set
            {
                if (string.Equals(this.isViewSectionInViewSectionToolTip, value))
                {
                    return;
                }
                this.isViewSectionInViewSectionToolTip = value;
                OnPropertyChanged();
            }
        }

        private string isSnapOnToolTip;
        public string IsSnapOnToolTip
        {
            get
            {
                return this.isSnapOnToolTip;
            }
            set
            {
                if (string.Equals(this.isSnapOnToolTip, value))
                {
                    return;
                }
                this.isSnapOnToolTip = value;
                OnPropertyChanged();
            }
        }

        private string isSnapOnNToolTip;
        public string IsSnapOnNToolTip
        {
            get
            {
                return this.isSnapOnNToolTip;
            }
            set
            {
                if (string.Equals(this.isSnapOnNToolTip, value))
                {
                    return;
                }
                this.isSnapOnNToolTip = value;
                OnPropertyChanged();
            }
        }

        private string snapRadiusToolTip;
        public string SnapRadiusToolTip
        {
            get
            {
                return this.snapRadiusToolTip;
            }
            set
            {
                if (string.Equals(this.snapRadiusToolTip, value))
                {
                    return;
                }
                this.snapRadiusToolTip = value;
                OnPropertyChanged();
            }
        }

        private string isSnapOnHToolTip;
        public string IsSnapOnHToolTip
        {
            get
            {
                return this.isSnapOnHToolTip;
            }
            set
            {
                if (string.Equals(this.isSnapOnHToolTip, value))
                {
                    return;
                }
                this.isSnapOnHToolTip = value;
                OnPropertyChanged();
            }
        }

        private string isSnapOnLToolTip;
        public string IsSnapOnLToolTip
        {
            get
            {
                return this.isSnapOnLToolTip;
            }
            set
            {
                if (string.Equals(this.isSnapOnLToolTip, value))
                {
                    return;
                }
                this.isSnapOnLToolTip = value;
                OnPropertyChanged();
            }
        }

        /// <summary>
        /// No backing field: each get reads IsSnapOn under the shared cache key. "1" means on;
        /// anything else, including the default "0" for a missing value, means off.
        /// </summary>
        public bool IsSnapOn
        {
            get
            {
                return Registry.GetChoise("SOFTWARE\\Jaltazo\\Shared\\Cache", "IsSnapOn", "0") == "1";
            }
            set
            {
                if (IsSnapOn == value)
                {
                    return;
                }
                Registry.SetChoise("SOFTWARE\\Jaltazo\\Shared\\Cache", "IsSnapOn", value ? "1" : "0");
                OnPropertyChanged();
                // Only switching on sends ToggleSnap to the clipping list; switching off just
                // stores the flag.
                if (value is true)
                {
                    ClippingList.FireOnCommand(ClippingBoxListControl.Commands.ToggleSnap);
                }
            }
        }

        /// <summary>
        /// Last accepted positive radius; the constructor loads it from the registry and SnapRadius
        /// exposes it as text.
        /// </summary>
        private double snapRadius;

        /// <summary>
        /// Formatted with at most three decimals and a point separator: 0.01 shows as "0.01", 2.5
        /// as "2.5" and 0.12345 as "0.123".
        /// </summary>
        public string SnapRadius
        {
            get
            {
                return snapRadius.ToString("0.###", NumericHelper.NumberFormatInfoDecimalSeparatorPoint);
            }
            set
            {
                if (string.Equals(SnapRadius, value))
                {
                    return;
                }
                double m;
                // Commas become points before parsing, so "0,5" gives 0.5. Text that fails to
                // parse, or that gives zero or a negative number, leaves the old radius in place.
                if (double.TryParse(value.Replace(",","."), NumberStyles.Any, NumericHelper.NumberFormatInfoDecimalSeparatorPoint, out m) && m > 0)
                {
                    snapRadius = m;
                }
                // The registry write and notification run even for rejected input, so a bound
                // field re-reads the property and shows the previous radius again.
                Registry.SetChoise("SOFTWARE\\Jaltazo\\Shared\\Cache", "SnapRadius", snapRadius.ToString("0.###", NumericHelper.NumberFormatInfoDecimalSeparatorPoint));
                
                OnPropertyChanged();
            }
        }

        /// <summary>
        /// IsSnapOnN, IsSnapOnH and IsSnapOnL act as one three-way choice held in three registry
        /// values. A change writes "1" for the chosen key and "0" for the other two, then notifies
        /// all three names so every bound control refreshes.
        /// </summary>
        public bool IsSnapOnN
        {
            get
            {
                return Registry.GetChoise("SOFTWARE\\Jaltazo\\Shared\\Cache", "IsSnapOnN", "0") == "1";
            }
            set
            {
                if (IsSnapOnN == value)
                {
                    return;
                }
                Registry.SetChoise("SOFTWARE\\Jaltazo\\Shared\\Cache", "IsSnapOnL", "0");
                Registry.SetChoise("SOFTWARE\\Jaltazo\\Shared\\Cache", "IsSnapOnN", "1");
                Registry.SetChoise("SOFTWARE\\Jaltazo\\Shared\\Cache", "IsSnapOnH", "0");
                OnPropertyChanged("IsSnapOnL");
                OnPropertyChanged("IsSnapOnN");
                OnPropertyChanged("IsSnapOnH");
            }
        }

        public bool IsSnapOnH
        {
            get
            {
                return Registry.GetChoise("SOFTWARE\\Jaltazo\\Shared\\Cache", "IsSnapOnH", "0") == "1";
            }
            set
            {
                if (IsSnapOnH == value)
                {
                    return;
                }
                Registry.SetChoise("SOFTWARE\\Jaltazo\\Shared\\Cache", "IsSnapOnL", "0");
                Registry.SetChoise("SOFTWARE\\Jaltazo\\Shared\\Cache", "IsSnapOnN", "0");
                Registry.SetChoise("SOFTWARE\\Jaltazo\\Shared\\Cache", "IsSnapOnH", "1");
                OnPropertyChanged("IsSnapOnL");
                OnPropertyChanged("IsSnapOnN");
                OnPropertyChanged("IsSnapOnH");
            }
        }

        public bool IsSnapOnL
        {
            get
            {
                return Registry.GetChoise("SOFTWARE\\Jaltazo\\Shared\\Cache", "IsSnapOnL", "0") == "1";
            }
            set
            {
                if (IsSnapOnL == value)
                {
                    return;
                }
                Registry.SetChoise("SOFTWARE\\Jaltazo\\Shared\\Cache", "IsSnapOnL", "1");
                Registry.SetChoise("SOFTWARE\\Jaltazo\\Shared\\Cache", "IsSnapOnN", "0");
                Registry.SetChoise("SOFTWARE\\Jaltazo\\Shared\\Cache", "IsSnapOnH", "0");
                OnPropertyChanged("IsSnapOnL");
                OnPropertyChanged("IsSnapOnN");
                OnPropertyChanged("IsSnapOnH");
            }
        }

        /// <summary>
        /// Mirrors the ClipInClip registry value; the constructor loads it from there.
        /// </summary>
        private bool isViewSectionInViewSection;

        public bool IsViewSectionInViewSection
        {
            get
            {
                return this.isViewSectionInViewSection;
            }
            set
            {
                if (this.isViewSectionInViewSection == value)
                {
                    return;
                }

                // Persisted before the field changes, so the choice is picked up the next time
                // this control is constructed.
                Registry.SetChoise("SOFTWARE\\Jaltazo\\Shared\\Cache", "ClipInClip", value ? "1" : "0");

                this.isViewSectionInViewSection = value;
                OnPropertyChanged();
                UpdateInViewSectionImage();
            }
        }

        /// <summary>
        /// Picks the selected-set or all-set icon from the current flag. The constructor calls this
        /// directly because the setter returns early when the loaded flag equals the default false.
        /// </summary>
        private void UpdateInViewSectionImage()
        {
            if (this.isViewSectionInViewSection)
            {
                ViewSectionInViewSectionImageSource = new BitmapImage(new Uri("pack://application:,,,/Jaltazo.Common;component/Resources/JALTAZO_Selected_Set.png"));
            }
            else
            {
                ViewSectionInViewSectionImageSource = new BitmapImage(new Uri("pack://application:,,,/Jaltazo.Common;component/Resources/JALTAZO_All_Set.png"));
            }
        }

        private Window _owner;

        /// <summary>
        /// Own window we may need that when needing to show a modeless dialog.
        /// </summary>
        public Window Owner
        {
            get
            {
                return this._owner;
            }
            set
            {
                if (object.Equals(this._owner, value))
                {
                    return;
                }
                this._owner = value;
                OnPropertyChanged();

                // Forwards the window to both class lists, which exist only after
                // InitializeComponent, so Owner has to be set once the control is fully
                // constructed.
                this.LogicClassList.Owner = value;
                this.DataClassList.Owner = value;
            }
        }

        /// <summary>
        /// On Return, pushes the TextBox text through its Text binding immediately, without waiting
        /// for the binding's usual update trigger. A TextBox with no binding on Text is ignored.
        /// </summary>
        private void TextBox_KeyEnterUpdate(object sender, System.Windows.Input.KeyEventArgs e)
        {
            if (e.Key == System.Windows.Input.Key.Return)
            {
                TextBox tBox = (TextBox)sender;
                DependencyProperty prop = TextBox.TextProperty;
                BindingExpression binding = BindingOperations.GetBindingExpression(tBox, prop);
                if (binding != null) { binding.UpdateSource(); }
            }
        }

        public ClassesUserControl()
        {
            this.PropertyChanged += this.ClassesUserControl_PropertyChanged;
            // Properties set before InitializeComponent touch only fields, the registry and
            // localized strings, because the named XAML elements are still null at this point.
            IsViewSectionActive = false;
            ExpandCollapseEnabled = true;
            IsViewSectionInViewSectionToolTip = Localization.Instance.GetString(1297);
            IsSnapOnToolTip = Localization.Instance.GetString(1134);
            IsSnapOnLToolTip = Localization.Instance.GetString(1298);
            IsSnapOnNToolTip = Localization.Instance.GetString(1135);
            IsSnapOnHToolTip = Localization.Instance.GetString(1299);
            SnapRadiusToolTip = Localization.Instance.GetString(1300);
            snapRadius = Convert.ToDouble(Registry.GetChoise("SOFTWARE\\Jaltazo\\Shared\\Cache", "SnapRadius", "0.01").Replace(",", "."), NumericHelper.NumberFormatInfoDecimalSeparatorPoint);
            IsViewSectionInViewSection = Registry.GetChoise("SOFTWARE\\Jaltazo\\Shared\\Cache", "ClipInClip", "0") == "1";
            InitializeComponent();
            tab.SelectionChanged += Tab_SelectionChanged;
            tabData.Header = Localization.Instance.GetString(1131);
            tabLogic.Header = Localization.Instance.GetString(447);
            tabClippingBoxes.Header = Localization.Instance.GetString(1132);
            ClippingList.ClassesUserControl = this;

            // The host process kind decides what is shown. The status bar and clipping tab remain
            // only for the five kinds in the first switch, and the logic tab only for the three
            // kinds in the second.
            Enumerations.JaltazoKind kind = Util.GetJaltazoKindFromRunningProcess();

            switch (kind)
            {
                case Enumerations.JaltazoKind.Corel:
                case Enumerations.JaltazoKind.ARES:
                case Enumerations.JaltazoKind.FLUID:
                case Enumerations.JaltazoKind.GstarCAD:
                case Enumerations.JaltazoKind.DraftSight:
                    break;

                default:
                    statusBar.Visibility = Visibility.Collapsed;
                    tabClippingBoxes.Visibility = Visibility.Collapsed;
                    break;
            }

            switch (kind)
            {
                case Enumerations.JaltazoKind.Sketchup:
                case Enumerations.JaltazoKind.ARES:
                case Enumerations.JaltazoKind.FLUID:
                    break;

                default:
                    tabLogic.Visibility = Visibility.Collapsed;
                    break;
            }

            // Sets the initial status and in-view-section icon explicitly, since the earlier
            // property sets may have returned early without producing any image.
            SetPreviewStatus();
            UpdateInViewSectionImage();
            // Keeps the expand/collapse icon and tooltip in step with the data list; neither is
            // set until the list first raises this event.
            DataClassList.ExpandCollapseChanged += this.DataClassList_ExpandCollapseChanged;
            LogicClassList.IsLogic = true;
            DataClassList.ClippingBoxListControl = ClippingList;

            // When the clipping tab is visible, a thread-pool task waits one second and then
            // selects the first tab. It goes through the Dispatcher because tab belongs to the UI
            // thread. If the selection actually changes, Tab_SelectionChanged re-enables
            // expand/collapse.
            if (tabClippingBoxes.Visibility != Visibility.Collapsed)
            {
                Task.Run(async () =>
                {
                    await Task.Delay(1000);
                    this.Dispatcher.BeginInvoke((Action)(() =>
                    {
                        tab.SelectedIndex = 0;
                    }));
                });
            }
        }

        private void Tab_Initialized(object sender, EventArgs e)
        {
        }

        /// <summary>
        /// SelectionChanged is a bubbling routed event, so selections in nested list controls also
        /// arrive here. Reading tab.SelectedIndex keeps the result tied to the tab control alone,
        /// and expand/collapse is enabled only on the first tab.
        /// </summary>
        private void Tab_SelectionChanged(object sender, SelectionChangedEventArgs e)
        {
            ExpandCollapseEnabled = tab.SelectedIndex == 0;
        }

        private void ClassesUserControl_PropertyChanged(object sender, PropertyChangedEventArgs e)
        {
        }

        /// <summary>
        /// When the list reports it is not expanded, the button gets the expand icon and text 1351;
        /// otherwise it gets the collapse icon and text 1352.
        /// </summary>
        private void DataClassList_ExpandCollapseChanged(bool hasExpanded)
        {
            if (hasExpanded is false)
            {
                ExpandCollapseToolTip = Localization.Instance.GetString(1351);
                ExpandCollapseImageSource = new BitmapImage(new Uri("pack://application:,,,/Jaltazo.Common;component/Resources/Jaltazo_Expand.png"));
            }
            else
            {
                ExpandCollapseToolTip = Localization.Instance.GetString(1352);
                ExpandCollapseImageSource = new BitmapImage(new Uri("pack://application:,,,/Jaltazo.Common;component/Resources/Jaltazo_Collapse.png"));
            }
        }

        public event PropertyChangedEventHandler PropertyChanged;
        /// <summary>
        /// CallerMemberName supplies the calling property's name. Other members pass names
        /// explicitly so that related or computed properties are refreshed too.
        /// </summary>
        protected void OnPropertyChanged([CallerMemberName] string name = null)
        {
            this.PropertyChanged?.Invoke(this, new PropertyChangedEventArgs(name));
        }

        /// <summary>
        /// If the clipping list is already forced, a click calls ForceShow(true, false) and
        /// unchecks the toggle without asking. Otherwise the prompt's result picks the call: OK
        /// gives ForceShow(false, true), Yes gives ForceShow(true, true), and any other result only
        /// unchecks the toggle.
        /// </summary>
        private void ToggleButton_Click(object sender, RoutedEventArgs e)
        {
            if (ClippingList.IsForced is true)
            {
                ClippingList.ForceShow(true, false);
                toggleStatus.IsChecked = false;
                return;
            }

            ShowAllPrompt prompt = new();
            System.Windows.Forms.DialogResult result = prompt.ShowDialog();
            if (result == System.Windows.Forms.DialogResult.OK)
            {
                ClippingList.ForceShow(false, true);
                return;
            }

            if (result == System.Windows.Forms.DialogResult.Yes)
            {
                ClippingList.ForceShow(true, true);
                return;
            }

            toggleStatus.IsChecked = false;
        }

        /// <summary>
        /// Only asks the data list to toggle. This control changes the button's icon and tooltip
        /// solely in its ExpandCollapseChanged handler.
        /// </summary>
        private void ExpandCollapseButton_Click(object sender, RoutedEventArgs e)
        {
            DataClassList.ExpandCollapse();
        }
    }
}
