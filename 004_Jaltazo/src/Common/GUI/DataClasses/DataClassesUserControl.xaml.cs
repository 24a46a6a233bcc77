/*
 * WPF user control with a scan-data tab and a clipping-boxes tab, exposing bindable status
 * properties. Those properties hold a status icon and tooltip, worked out from point counts and
 * the liveness flag returned by JaltazoNative.Instance, plus a clip-in-clip switch that is also
 * written to the registry. Every setter changes its backing field first and then raises
 * PropertyChanged, so XAML bindings pick up each new image or text. The constructor fills the
 * initial values, calls InitializeComponent, passes itself to ClippingList, and hides the status
 * bar and clipping tab for most host kinds. The toggle button's dialog result picks which points
 * ClippingList shows.
 */
using System;
using System.ComponentModel;
using System.Runtime.CompilerServices;
using System.Text;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Forms;
using System.Windows.Media;
using System.Windows.Media.Imaging;

using Jaltazo.Common.GUI.WinForms;
using Jaltazo.Common.Enumerations;
using Jaltazo.Common.Generics;
using Jaltazo.Common.GUI.CustomControls;
using Jaltazo.Common.Win32;

using IORegistry = Microsoft.Win32.Registry;
using Color = System.Windows.Media.Color;
using MessageBox = System.Windows.MessageBox;

namespace Jaltazo.Common.GUI.DataClasses
{
    /// <summary>
    /// Interaction logic for DataClassesUserControl.xaml
    /// </summary>
    public partial class DataClassesUserControl : System.Windows.Controls.UserControl, INotifyPropertyChanged
    {
        #region public bool IsViewSectionStatusEnabled
        private bool isViewSectionStatusEnabled;
        public bool IsViewSectionStatusEnabled
        {
            get
            {
                // Computed on every read from IsViewSectionActive and the native IsAlive value;
                // for example, an active section with IsAlive returning 0 reads true.
                return (IsViewSectionActive && JaltazoNative.Instance.IsAlive.Invoke() != 1);
            }
            set
            {
                if (isViewSectionStatusEnabled == value) return;

                // Raises the notification without storing value, so bindings re-read the computed
                // getter.
                OnPropertyChanged();
            }
        }
        #endregion
        #region public bool IsViewSectionActive
        private bool isViewSectionActive = false;
        public bool IsViewSectionActive
        {
            get
            {
                return isViewSectionActive;
            }
            set
            {
                if (isViewSectionActive == value)
                    return;

                // toggleStatus comes from InitializeComponent; the null check covers any change
                // made before it exists.
                if (toggleStatus != null)
                {
                    toggleStatus.IsChecked = false;
                }

                this.isViewSectionActive = value;

                // An active section can still fall back to the preview icons, since
                // SetActiveClipStatus checks IsAlive first.
                if (isViewSectionActive)
                {
                    SetActiveClipStatus();
                }
                else
                {
                    SetPreviewStatus();
                }
                OnPropertyChanged();
                // The enabled flag is derived from this property, so its binding must be told to
                // refresh as well.
                OnPropertyChanged(nameof(IsViewSectionStatusEnabled));
            }
        }
        #endregion

        private void SetIsInViewsectionStatus()
        {
        }

        private void SetPreviewStatus()
        {
            // Scales the skeleton threshold by a percentage and truncates: a threshold of 1001 at
            // 33 percent gives 330.33, so 330.
            int pointCountThreshold = (int)(JaltazoNative.Instance.GetPointCountSkeletThreshold.Invoke() * JaltazoNative.Instance.GetSkeletDensityPercent.Invoke() / 100d);
            // Strictly greater: a point count equal to the scaled threshold still gets the yellow
            // "Preview 100 %" icon.
            if (JaltazoNative.Instance.GetSkeletPointCount.Invoke() > pointCountThreshold)
            {
                ViewSectionStatusImageSource = new BitmapImage(new Uri($"pack://application:,,,/{nameof(Jaltazo)}.{nameof(Common)};component/{nameof(Resources)}/StatusRed.png", UriKind.Absolute));
                ViewSectionStatusToolTip = "Preview";
            }
            else
            {
                ViewSectionStatusImageSource = new BitmapImage(new Uri($"pack://application:,,,/{nameof(Jaltazo)}.{nameof(Common)};component/{nameof(Resources)}/StatusYellow.png", UriKind.Absolute));
                ViewSectionStatusToolTip = "Preview 100 %";
            }
        }
        public void SetActiveClipStatus()
        {
			// Only an IsAlive result of exactly 0 falls back to the preview icons; any other value
			// shows green "All Points".
			if (JaltazoNative.Instance.IsAlive.Invoke() == 0)
			{
				SetPreviewStatus();
			}
			else
			{
				ViewSectionStatusImageSource = new BitmapImage(new Uri($"pack://application:,,,/{nameof(Jaltazo)}.{nameof(Common)};component/{nameof(Resources)}/StatusGreen.png", UriKind.Absolute));

				ViewSectionStatusToolTip = "All Points";
			}
        }
        #region public BitmapImage ViewSectionInViewSectionImageSource
        private BitmapImage viewSectionInViewSectionImageSource;
        public BitmapImage ViewSectionInViewSectionImageSource
        {
            get
            {
                return viewSectionInViewSectionImageSource;
            }
            set
            {
                if (Equals(viewSectionInViewSectionImageSource, value)) return;

                viewSectionInViewSectionImageSource = value;
                OnPropertyChanged();
            }
        }
        #endregion
        #region public BitmapImage ViewSectionStatusImageSource
        private BitmapImage viewSectionStatusImageSource;
        public BitmapImage ViewSectionStatusImageSource
        {
            get
            {
                return viewSectionStatusImageSource;
            }
            set
            {
                if (Equals(viewSectionStatusImageSource, value)) return;

                viewSectionStatusImageSource = value;
                OnPropertyChanged();
            }
        }
        #endregion
        #region public string ViewSectionStatusToolTip
        private string viewSectionStatusToolTip;
        public string ViewSectionStatusToolTip
        {
            get
            {
                return viewSectionStatusToolTip;
            }
            set
            {
                if (String.Equals(viewSectionStatusToolTip, value, StringComparison.Ordinal)) return;

                viewSectionStatusToolTip = value;
                OnPropertyChanged();
            }
        }
        #endregion
        #region public string IsViewSectionInViewSectionToolTip
        private string isViewSectionInViewSectionToolTip;
        public string IsViewSectionInViewSectionToolTip
        {
            get
            {
                return isViewSectionInViewSectionToolTip;
            }
            set
            {
                if (String.Equals(isViewSectionInViewSectionToolTip, value, StringComparison.Ordinal)) return;

                isViewSectionInViewSectionToolTip = value;
                OnPropertyChanged();
            }
        }
        #endregion
        #region public bool IsViewSectionInViewSection
        private bool isViewSectionInViewSection;
        public bool IsViewSectionInViewSection
        {
            get
            {
                return isViewSectionInViewSection;
            }
            set
            {
                if (isViewSectionInViewSection == value)
                    return;

                // Value stored as the string "1" or "0" under ClipInClip.
                string regPath = @"SOFTWARE\Jaltazo\Shared\Cache";
                string regName = "ClipInClip";
                string regValue = value ? "1" : "0";
                // x64
                Registry.SetChoise(regPath, regName, regValue);

                // The registry is written before the field, so an exception from that write leaves
                // the field and the image unchanged.
                this.isViewSectionInViewSection = value;
                OnPropertyChanged();
                // The image follows the field; the constructor also calls this once, giving the
                // "All Set" image for the default false.
                UpdateInViewSectionImage();
            }
        }

        private void UpdateInViewSectionImage()
        {
            if (isViewSectionInViewSection)
            {
                ViewSectionInViewSectionImageSource = new BitmapImage(new Uri($"pack://application:,,,/{nameof(Jaltazo)}.{nameof(Common)};component/{nameof(Resources)}/JALTAZO_Selected_Set.png", UriKind.Absolute));
            }
            else
            {
                ViewSectionInViewSectionImageSource = new BitmapImage(new Uri($"pack://application:,,,/{nameof(Jaltazo)}.{nameof(Common)};component/{nameof(Resources)}/JALTAZO_All_Set.png", UriKind.Absolute));
            }
        }
        #endregion

        /// <summary>
        /// With CallerMemberName, a call made inside a setter with no argument passes that
        /// property's name, for example "IsViewSectionActive".
        /// </summary>
        protected void OnPropertyChanged([CallerMemberName] string name = null)
        {
            PropertyChanged?.Invoke(this, new PropertyChangedEventArgs(name));
        }
        #region INotifyPropertyChanged Members

        private void DataClassesUserControl_PropertyChanged(object sender, PropertyChangedEventArgs e)
        {
        }

        public event PropertyChangedEventHandler PropertyChanged;

        #endregion

        public DataClassesUserControl()
        {
            // The attached handler has an empty body, so notifications raised here only reach
            // outside subscribers.
            this.PropertyChanged += new PropertyChangedEventHandler(DataClassesUserControl_PropertyChanged);
            // The field already starts false, so the setter returns at once and toggleStatus is
            // not touched before InitializeComponent.
            IsViewSectionActive = false;
            // Set before InitializeComponent, so the value is already in place when bindings first
            // read it.
            IsViewSectionInViewSectionToolTip = "New Clip in Clip";

            InitializeComponent();

            // Tab headers come from the localization table by numeric id.
            tabScanData.Header = Localization.Instance.GetString(1131);
            tabClippingBoxes.Header = Localization.Instance.GetString(1132);

            // Gives ClippingList a back-reference to this control.
            ClippingList.DataClassesUserControl = this;

            // Only the three listed host kinds keep the status bar and the clipping-boxes tab;
            // every other kind collapses both.
            switch(Util.GetJaltazoKindFromRunningProcess())
            {
                case Enumerations.JaltazoKind.ARES:
                case Enumerations.JaltazoKind.Corel:
                case Enumerations.JaltazoKind.DraftSight:
                    break;
                default:
                    statusBar.Visibility = Visibility.Collapsed;
                    tabClippingBoxes.Visibility = Visibility.Collapsed;
                    break;
            }
            // Gives the status icon and tooltip their first values; IsViewSectionActive is false
            // here, so the preview icons are used.
            SetPreviewStatus();
            UpdateInViewSectionImage();
        }

        private void ToggleButton_Click(object sender, RoutedEventArgs e)
        {
            ShowAllPrompt prompt = new ShowAllPrompt();
            var result = prompt.ShowDialog();
            // OK and Yes both call ForceShow with true as the second argument; the first argument
            // picks all points or the selected ones.
            if (result == System.Windows.Forms.DialogResult.OK)
            {
                ClippingList.ForceShow(false, true); //SHOW ALL POINTS
            }
            else if (result == System.Windows.Forms.DialogResult.Yes)
            {
                ClippingList.ForceShow(true, true); //SHOW SELECTED POINTS IN SCAN DATA
            }
            else
            {
                // Any other result, such as a closed dialog, unchecks the toggle so it does not
                // stay pressed with nothing applied.
                toggleStatus.IsChecked = false;
            }
        }
    }
}
