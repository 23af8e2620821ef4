// Stand-in for DevExpress.XtraEditors.Repository: the Properties object of each editor. It holds the
// editor's settings, applies those the forms rely on to the editor (combo items, a caption, a
// right-hand check box, the list-only combo style, the spin maximum) and takes the designers'
// BeginInit/EndInit.
using System.ComponentModel;
using System.Windows.Forms;
using DevExpress.Utils;
using DevExpress.XtraEditors.Controls;

namespace DevExpress.XtraEditors.Repository
{
    public class RepositoryItem : ISupportInitialize
    {
        protected readonly Control owner;
        public RepositoryItem(Control owner) { this.owner = owner; Appearance = new AppearanceObject(owner); }
        public AppearanceObject Appearance { get; }
        public void BeginInit() { }
        public void EndInit() { }
    }

    public class RepositoryItemTextEdit : RepositoryItem
    {
        public RepositoryItemTextEdit(Control owner) : base(owner) { }
        /// <summary>
        /// EditMask is only stored here, because the editor is a plain TextBox; DevExpress limits
        /// typing to the mask.
        /// </summary>
        public MaskProperties Mask { get; } = new MaskProperties();
        /// <summary>
        /// NullText is only stored here; DevExpress shows it when the value is null.
        /// </summary>
        public string NullText { get; set; }
        public EditorButtonCollection Buttons { get; } = new EditorButtonCollection();
        public virtual TextEditStyles TextEditStyle { get; set; }
    }

    public class MaskProperties
    {
        public string EditMask { get; set; }
    }

    public class RepositoryItemComboBox : RepositoryItemTextEdit
    {
        public RepositoryItemComboBox(ComboBox owner) : base(owner) { Items = new ComboBoxItemCollection(owner); }
        public ComboBoxItemCollection Items { get; }
        public override TextEditStyles TextEditStyle
        {
            get { return base.TextEditStyle; }
            set
            {
                base.TextEditStyle = value;
                ((ComboBox)owner).DropDownStyle = value == TextEditStyles.HideTextEditor ? ComboBoxStyle.DropDownList : ComboBoxStyle.DropDown;
            }
        }
    }

    public class RepositoryItemSpinEdit : RepositoryItemTextEdit
    {
        public RepositoryItemSpinEdit(NumericUpDown owner) : base(owner) { }
        public bool IsFloatValue
        {
            get { return ((NumericUpDown)owner).DecimalPlaces > 0; }
            set { ((NumericUpDown)owner).DecimalPlaces = value ? 2 : 0; }
        }
        public decimal MaxValue
        {
            get { return ((NumericUpDown)owner).Maximum; }
            set { ((NumericUpDown)owner).Maximum = value; }
        }
    }

    public class RepositoryItemCheckEdit : RepositoryItem
    {
        public RepositoryItemCheckEdit(CheckBox owner) : base(owner) { }
        public string Caption { get { return owner.Text; } set { owner.Text = value; } }
        public HorzAlignment GlyphAlignment
        {
            get { return ((CheckBox)owner).CheckAlign == System.Drawing.ContentAlignment.MiddleRight ? HorzAlignment.Far : HorzAlignment.Near; }
            set { ((CheckBox)owner).CheckAlign = value == HorzAlignment.Far ? System.Drawing.ContentAlignment.MiddleRight : System.Drawing.ContentAlignment.MiddleLeft; }
        }
    }
}
