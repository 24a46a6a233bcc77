using System.Windows;
using System.Windows.Media;

namespace Jaltazo.Common.GUI.WPF
{
    /// <summary>
    /// Picks a colour with red, green and blue sliders. Value is the colour shown when the window
    /// opens and the one chosen when Success is true; the alpha of the given colour is kept.
    /// </summary>
    public partial class ColorPickerWindow : Window
    {
        private byte alpha = 255;
        private bool loading;

        public bool Success { get; set; }

        public Color? Value
        {
            get { return Color.FromArgb(alpha, (byte)sliderR.Value, (byte)sliderG.Value, (byte)sliderB.Value); }
            set
            {
                Color c = value ?? Colors.White;
                alpha = c.A;
                loading = true;
                sliderR.Value = c.R;
                sliderG.Value = c.G;
                sliderB.Value = c.B;
                loading = false;
                UpdatePreview();
            }
        }

        public ColorPickerWindow()
        {
            InitializeComponent();
            Success = false;
        }

        private void UpdatePreview()
        {
            preview.Background = new SolidColorBrush(Value.Value);
        }

        private void Slider_ValueChanged(object sender, RoutedPropertyChangedEventArgs<double> e)
        {
            if (!loading && preview != null)
                UpdatePreview();
        }

        private void OK_Click(object sender, RoutedEventArgs e)
        {
            Success = true;
            Close();
        }
    }
}
