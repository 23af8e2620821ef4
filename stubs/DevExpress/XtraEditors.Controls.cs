// Stand-in for DevExpress.XtraEditors.Controls: editor buttons, the text-editor style, the items of a
// checked list box (shown by their value's text) and a combo's item list, which is the items of the
// combo box that owns it.
using System.Collections;
using System.Windows.Forms;

namespace DevExpress.XtraEditors.Controls
{
    public enum ButtonPredefines { Ellipsis, Combo }

    public enum TextEditStyles { Standard, HideTextEditor }

    public class EditorButton
    {
        public EditorButton() : this(ButtonPredefines.Ellipsis) { }
        public EditorButton(ButtonPredefines kind) { Kind = kind; }
        public ButtonPredefines Kind { get; }
    }

    public class EditorButtonCollection : CollectionBase
    {
        public void AddRange(EditorButton[] buttons) { foreach (EditorButton b in buttons) List.Add(b); }
    }

    public class CheckedListBoxItem
    {
        public CheckedListBoxItem(object value) { Value = value; }
        public object Value { get; }
        public override string ToString() { return System.Convert.ToString(Value); }
    }

    public class ComboBoxItemCollection : IEnumerable
    {
        readonly ComboBox.ObjectCollection items;
        public ComboBoxItemCollection(ComboBox owner) { items = owner.Items; }
        public int Count { get { return items.Count; } }
        public object this[int index] { get { return items[index]; } }
        public void Add(object item) { items.Add(item); }
        public void AddRange(object[] range) { items.AddRange(range); }
        public void RemoveAt(int index) { items.RemoveAt(index); }
        public void Clear() { items.Clear(); }
        public IEnumerator GetEnumerator() { return items.GetEnumerator(); }
    }
}
