/*
 * A combo box that keeps a value object beside each displayed text, so callers can read the value
 * behind the chosen entry. It bolds an optional label and tints its own background while focused,
 * and moves focus to a chosen control when Enter is pressed. Items added through Ekle go both to
 * the editor's visible item list and to Elemanlar, at the same index.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;
using DevExpress.XtraEditors.Controls;
using DevExpress.XtraEditors;

namespace WorkGroup.Controls
{
    public class WgComboBox : ComboBoxEdit, IWgControl
    {
        private Keys shortcutKeys;
        private string languageCode;
        private Control focusedControl;
        private Control labelControl;
        /// <summary>
        /// Holds one text/value pair per visible item, in the same order as Properties.Items,
        /// because GetSelectedValue reads it by SelectedIndex.
        /// </summary>
        public List<Items> Elemanlar = new List<Items>();

        /// <summary>
        /// Appends to both lists, so the new pair and its visible text share one index.
        /// </summary>
        public void Ekle(string text,object value)
        {
            Properties.Items.Add(text);
            Elemanlar.Add(new Items(text,value));
        }
        /// <summary>
        /// Removes from Elemanlar first, so an index outside its range throws before the visible
        /// list is changed.
        /// </summary>
        public void Sil(int index)
        {
            Elemanlar.RemoveAt(index);
            Properties.Items.RemoveAt(index);
        }
        /// <summary>
        /// Empties both lists together, keeping them aligned.
        /// </summary>
        public void Sil()
        {
            Elemanlar.Clear();
            Properties.Items.Clear();
        }
        public object GetSelectedValue()
        {
            if(SelectedIndex>-1)
            {
               // The stored value of the selected entry is returned.
               return Elemanlar[SelectedIndex].Value;
            }
            // With no selection (SelectedIndex of -1), callers get an empty string, not null.
            return "";
        }
        [System.ComponentModel.Bindable(true)]
        [System.ComponentModel.Localizable(true)]
        [System.ComponentModel.Description("")]
        [System.ComponentModel.DefaultValue("")]
        [System.ComponentModel.Category("WorkGroup")]
        public Keys ShortcutKeys
        {
            get
            {
                return shortcutKeys;
            }
            set
            {
                shortcutKeys = value;
            }
        }


        [System.ComponentModel.Bindable(true)]
        [System.ComponentModel.DefaultValue("")]
        [System.ComponentModel.Category("WorkGroup")]
        [System.ComponentModel.Description("")]
        [System.ComponentModel.Localizable(true)]
        public string LanguageCode
        {
            get
            {
                return languageCode;
            }
            set
            {
                languageCode = value;
            }
        }
    
        [System.ComponentModel.Bindable(true)]
        [System.ComponentModel.Localizable(true)]
        [System.ComponentModel.DefaultValue("")]
        [System.ComponentModel.Description("")]
        [System.ComponentModel.Category("WorkGroup")]
        public Control LabelControl
        {
            get
            {
                return labelControl;
            }
            set
            {
                labelControl = value;
            }
        }
        [System.ComponentModel.Bindable(true)]
        [System.ComponentModel.Localizable(true)]
        [System.ComponentModel.DefaultValue("")]
        [System.ComponentModel.Category("WorkGroup")]
        [System.ComponentModel.Description("")]
        public Control FocusedControl
        {
            get
            {
                return focusedControl;
            }
            set
            {
                focusedControl = value;
            }
        }

        /// <summary>
        /// After the base handling, Enter moves focus to FocusedControl if one is set; with none
        /// set, focus stays here.
        /// </summary>
        protected override void OnKeyDown(KeyEventArgs e)
        {
            base.OnKeyDown(e);
            if (e.KeyCode == Keys.Return)
                if(focusedControl!=null)
                    focusedControl.Focus();
        }
        /// <summary>
        /// Builds a new bold font from the label's current family and size, then tints this box's
        /// background to show it has focus.
        /// </summary>
        protected override void OnGotFocus(EventArgs e)
        {
            base.OnGotFocus(e);
            if (labelControl != null)
                labelControl.Font = new System.Drawing.Font(labelControl.Font.FontFamily, labelControl.Font.Size, System.Drawing.FontStyle.Bold);
            BackColor = Color.LemonChiffon;
        }
        /// <summary>
        /// Restores the label to a regular font of the same family and size, and sets the
        /// background back to white.
        /// </summary>
        protected override void OnLostFocus(EventArgs e)
        {
            base.OnLostFocus(e);
            if (labelControl != null)
                labelControl.Font = new System.Drawing.Font(labelControl.Font.FontFamily, labelControl.Font.Size, System.Drawing.FontStyle.Regular);
            BackColor = Color.White;
        }

        public void SetFont(FontFamily fontName, int size, FontStyle style)
        {
            Font = new Font(fontName, size, style);
        }
    }

    /// <summary>
    /// Pairs a display text with a value; only Value can be read back.
    /// </summary>
    public class Items
    {
        string _text;
        object _value;

        public object Value
        {
            get { return _value; }
        }

        public Items(string text,object value)
        {
            _text = text;
            _value = value;
        }
    }
}
