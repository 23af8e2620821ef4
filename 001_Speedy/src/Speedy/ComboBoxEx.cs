/*
 * Wraps a DevExpress ComboBoxEdit so it can be filled from a DataTable and read or set by value
 * rather than by position. Each DataTable row becomes a ComboItem that carries the ValueMember
 * column's value and shows the DisplayMember column's text. The DataSource and SelectedValue
 * accessors each build a throwaway ComboItem only to reach its helper methods, which read the
 * member names from the control itself. ValueMember and DisplayMember must therefore be set before
 * DataSource is assigned, because the rows are read at that moment.
 */
using System;
using System.Data;
using System.ComponentModel;
using DevExpress.XtraEditors;
using DevExpress.XtraEditors.Repository;
using DevExpress.XtraEditors.Controls;

namespace Speedy
{
    [ProvideProperty("DisplayMember", typeof(System.Windows.Forms.Control))]
    [ProvideProperty("DataSource", typeof(System.Windows.Forms.Control))]
    [ProvideProperty("ValueMember", typeof(System.Windows.Forms.Control))]
    public class ComboBoxEditEx:ComboBoxEdit
    {
        /// <summary>
        /// These column names pick each row's value and text. They are read only when DataSource is
        /// assigned, so changing them later does not alter items already added.
        /// </summary>
        private string m_valueMember;
        private string m_displayMember;

        public ComboBoxEditEx()
            : base()
        {
            // Hides the text box so the value can only come from choosing an item in the list.
            this.Properties.TextEditStyle = TextEditStyles.HideTextEditor;
        }

        #region Public Properties
        [Description("Indicate the property to display for the items in this control.")]
        [Category("Data")]
        public string DisplayMember
        {
            get
            {
                return this.m_displayMember;
            }
            set
            {
                this.m_displayMember = value;
            }
        }

        [Category("Data"), Description("Indicates the property to use as the actual value for the items in the control.")]
        public string ValueMember
        {
            get
            {
                return this.m_valueMember;
            }
            set
            {
                this.m_valueMember = value;
            }
        }

        [Category("Data"), Description("Indicates the list that this control will use to get its items.")]
        public DataTable DataSource
        {
            set
            {
                // Each assignment appends the table's rows to Items and keeps any items already
                // there.
                ComboItem cboItem = new ComboItem(this.ValueMember, this.DisplayMember);
                ComboBoxEditEx control = this;
                cboItem.SetDataSource(ref control, value);
            }
        }

        [Browsable(false)]
        public object SelectedValue
        {
            get
            {
                // This ComboItem's own fields hold the member names, and neither GetItemValue nor
                // SelectItem uses them; the object only gives access to those methods.
                ComboItem cboItem = new ComboItem(this.ValueMember, this.DisplayMember);
                ComboBoxEditEx control = this;
                return cboItem.GetItemValue(ref control);
            }
            set
            {
                ComboItem cboItem = new ComboItem(this.ValueMember, this.DisplayMember);
                ComboBoxEditEx control = this;
                cboItem.SelectItem(ref control, value);
            }
        }

        [Browsable(false)]
        public ComboBoxItemCollection Items { get { return Properties.Items;} }
        #endregion
    }

    internal class ComboItem
    {
        private object m_value = null;
        private string m_displayText = null;

        internal ComboItem(object valueMember, string displayMember)
        {
            this.m_value = valueMember;
            this.m_displayText = displayMember;
        }

        // Invoked if this object is displayed
        public override string ToString()
        {
            return this.m_displayText;
        }

        internal object Value
        {
            get
            {
                return this.m_value;
            }
        }

        internal void SetDataSource(ref ComboBoxEditEx control, DataTable dt)
        {
            ComboItem item;
            foreach (DataRow dr in dt.Rows)
            {
                // The display column is cast to string, so it must hold string values; a DBNull or
                // a number there throws InvalidCastException.
                item = new ComboItem(dr[control.ValueMember], (string)dr[control.DisplayMember]);
                control.Properties.Items.Add(item);
            }
        }
        //Gets the value of the item selected
        internal object GetItemValue(ref ComboBoxEditEx control)
        {
            // The as cast yields null both when nothing is selected and when the selected entry
            // was added to Items directly as something other than a ComboItem.
            ComboItem itemSelected = control.SelectedItem as ComboItem;
            if (itemSelected == null)
            {
                //No item selected
                return null;
            }
            else
            {
                return itemSelected.Value;
            }
        }
        //Sets the item selected according to the provided value
        internal void SelectItem(ref ComboBoxEditEx control, object value)
        {
            // index counts every entry, ComboItem or not, so it stays equal to the entry's
            // position in Items. For example, with values 10, 20 and 30, the value 20 breaks the
            // loop at index 1, while 40 runs through and leaves index 3, equal to Count, which
            // clears the selection. Equals is type-sensitive, so a boxed int 20 does not match a
            // long 20.
            int index = 0;
            ComboItem item;
            foreach (object cbItem in control.Properties.Items)
            {
                item = cbItem as ComboItem;
                if (item != null && item.Value.Equals(value))
                    break;
                index++;
            }
            if (index >= control.Properties.Items.Count)
            {
                //No item present with the specified value
                control.SelectedIndex = -1;
            }
            else
            {
                control.SelectedIndex = index;
            }
        }
    }

   

}
