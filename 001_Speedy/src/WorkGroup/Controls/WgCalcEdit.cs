/*
 * Extends the DevExpress calculator editor with focus cues and Enter-key navigation for forms that
 * use IWgControl. Gaining focus bolds the linked label and tints the editor LemonChiffon, and
 * losing focus sets the label back to regular and the editor to white. Pressing Enter moves focus
 * to FocusedControl after the base editor has handled the key.
 */
using System;
using System.Drawing;
using DevExpress.XtraEditors;
using System.Windows.Forms;
using System.ComponentModel;

namespace WorkGroup.Controls
{
    public class WgCalcEdit : CalcEdit, IWgControl
    {
        private Keys shortcutKeys;
        [Category("WorkGroup"), Description(""), Bindable(true), Localizable(true), DefaultValue("")]
        public Keys ShortcutKeys
        {
            get { return this.shortcutKeys; }
            set { this.shortcutKeys = value; }
        }

        private string languageCode;
        [Category("WorkGroup"), Description(""), Bindable(true), Localizable(true), DefaultValue("")]
        public string LanguageCode
        {
            get { return this.languageCode; }
            set { this.languageCode = value; }
        }

        private Control focusedControl;
        [Category("WorkGroup"), Description(""), Bindable(true), Localizable(true), DefaultValue("")]
        public Control FocusedControl
        {
            get { return this.focusedControl; }
            set { this.focusedControl = value; }
        }

        private Control labelControl;
        [Category("WorkGroup"), Description(""), Bindable(true), Localizable(true), DefaultValue("")]
        public Control LabelControl
        {
            get { return this.labelControl; }
            set { this.labelControl = value; }
        }


        /// <summary>
        /// Base handling runs first, so the editor processes Enter before focus leaves; with no
        /// FocusedControl set, Enter does nothing extra.
        /// </summary>
        protected override void OnKeyDown(KeyEventArgs e)
        {
            base.OnKeyDown(e);
            if (e.KeyCode == Keys.Enter)
            {
                if (this.focusedControl != null) this.focusedControl.Focus();
            }
        }

        protected override void OnGotFocus(EventArgs e)
        {
            base.OnGotFocus(e);
            // The new Font keeps the label's family and size but replaces its whole style, so an
            // italic label turns plain bold here and plain regular on focus loss.
            if (this.labelControl != null) this.labelControl.Font = new Font(this.labelControl.Font.FontFamily, this.labelControl.Font.Size, FontStyle.Bold);
            this.BackColor = System.Drawing.Color.LemonChiffon;
        }

        protected override void OnLostFocus(EventArgs e)
        {
            base.OnLostFocus(e);
            if (this.labelControl != null) this.labelControl.Font = new Font(this.labelControl.Font.FontFamily, this.labelControl.Font.Size, FontStyle.Regular);
            // The editor is always set to white here, whatever BackColor it had before focus
            // arrived.
            this.BackColor = System.Drawing.Color.White;
        }

        public void SetFont(FontFamily fontName, int size, FontStyle style)
        {
            this.Font = new Font(fontName, size, style);
        }
    }
}
