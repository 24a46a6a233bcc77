/*
 * Wraps a WinForms combo box item list in a typed collection, and pairs display text with a value
 * for combo items. ComboCollection forwards each member to ItemsBase, which must be set first.
 * After Add, Insert or Remove it invokes UpdateItems so the owner can refresh.
 */
using System.Collections;
using System.Windows.Forms;

namespace Jaltazo.Common.GUI.CustomControls
{
    public class ComboCollection<TComboBoxItem> : CollectionBase
    {
        public System.Windows.Forms.ComboBox.ObjectCollection ItemsBase { get; set; }
        public ImageComboBoxItem this[int index]
        {
            // Casts on read, so an item in ItemsBase that is not an ImageComboBoxItem throws
            // InvalidCastException here.
            get { return ((ImageComboBoxItem)ItemsBase[index]); }
            set { ItemsBase[index] = value; }
        }

        public int Add(ImageComboBoxItem value)
        {
            int result = ItemsBase.Add(value);
            // Invoked without a null check, so UpdateItems must be assigned before Add, Insert or
            // Remove; the sender is this collection and the args are null.
            this.UpdateItems(this, null);

            return result;
        }
        public int IndexOf(TComboBoxItem value)
        {
            return ItemsBase.IndexOf(value);
        }
        public void Insert(int index, TComboBoxItem value)
        {
            ItemsBase.Insert(index, value);
            this.UpdateItems(this, null);
        }
        public void Remove(TComboBoxItem value)
        {
            ItemsBase.Remove(value);
            this.UpdateItems(this, null);
        }
        public bool Contains(TComboBoxItem value)
        {
            return ItemsBase.Contains(value);
        }

        public System.EventHandler UpdateItems;
    }

    public class ComboValue<T>
    {
        private readonly string _display;
        private readonly T _value;

        public ComboValue(string display, T value)
        {
            _display = display;
            _value = value;
        }

        public string Display
        {
            get { return _display; }
        }

        public T Value
        {
            get { return _value; }
        }

        public override string ToString()
        {
            // A combo box with no DisplayMember shows this text, while Value stays with the item
            // for code that reads the selection.
            return _display;
        }
    }
}
