namespace Jaltazo.Common.GUI.CustomControls
{
    /// <summary>
    /// An item of an image combo box: its text and the index of its image.
    /// </summary>
    public class ImageComboBoxItem
    {
        public string Text { get; set; }
        public int ImageIndex { get; set; }

        public ImageComboBoxItem(string text, int imageIndex)
        {
            Text = text;
            ImageIndex = imageIndex;
        }

        public override string ToString()
        {
            return Text;
        }
    }
}
