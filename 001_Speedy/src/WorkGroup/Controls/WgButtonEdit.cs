/*
 * Extends the DevExpress ButtonEdit with focus cues and Enter-key navigation. While the editor has
 * focus, its linked label is drawn bold and its background turns LemonChiffon. Losing focus sets
 * the label back to a regular font and the background to white. Pressing Enter moves focus to a
 * chosen next control.
 */
#region Using directives

using System;
using System.ComponentModel;
using System.Drawing;
using DevExpress.Utils;
using DevExpress.XtraEditors;
using System.Windows.Forms;
using System.Drawing.Drawing2D;

#endregion

namespace WorkGroup.Controls
{
    public class WgButtonEdit : DevExpress.XtraEditors.ButtonEdit, IWgControl
    {
        #region Properties

        /// <summary>
        /// Only stored here; nothing in this class reads ShortcutKeys or LanguageCode.
        /// </summary>
        private Keys shortcutKeys;

        [DefaultValue(""),
        Localizable(true),
        Bindable(true),
        Category("WorkGroup")]
        public Keys ShortcutKeys {
		    get { return shortcutKeys; }
		    set { shortcutKeys = value; }
	    }

        private string languageCode;

        [DefaultValue(""),
        Localizable(true),
        Bindable(true),
        Category("WorkGroup")]
        public string LanguageCode
        {
            get { return languageCode; }
            set { languageCode = value; }
        }

        private Control labelControl;

        [DefaultValue(""),
        Localizable(true),
        Bindable(true),
        Category("WorkGroup")]
        public Control LabelControl
        {
            get { return labelControl; }
            set { labelControl = value; }
        }

        private Control focusedControl;

        [DefaultValue(""),
        Localizable(true),
        Bindable(true),
        Category("WorkGroup")]
        public Control FocusedControl
        {
            get { return focusedControl; }
            set { focusedControl = value; }
        }

        #endregion


        #region Event handler

        /// <summary>
        /// Base handling runs first. Then Return sends focus to FocusedControl if one is set;
        /// otherwise the key is left as the base handled it.
        /// </summary>
        protected override void OnKeyDown(KeyEventArgs e)
        {
            base.OnKeyDown(e);

            if (e.KeyCode == Keys.Return)
            {
                if (focusedControl != null)
                    this.focusedControl.Focus();
            }
        }

        protected override void OnGotFocus(EventArgs e)
        {
            base.OnGotFocus(e);

            // The new Font keeps the label's current family and size, so only the style changes.
            // With no LabelControl, only the background color is changed.
            if (labelControl != null)
                labelControl.Font = new Font(labelControl.Font.FontFamily,
                                             labelControl.Font.Size,
                                             System.Drawing.FontStyle.Bold);
            this.BackColor = System.Drawing.Color.LemonChiffon;
        }

        protected override void OnLostFocus(EventArgs e)
        {
            base.OnLostFocus(e);

            // This mirrors OnGotFocus but sets the label to Regular rather than restoring its
            // earlier style, and sets the background to White rather than a saved color.
            if (labelControl != null)
                labelControl.Font = new Font(labelControl.Font.FontFamily,
                                             labelControl.Font.Size,
                                             System.Drawing.FontStyle.Regular);
            this.BackColor = System.Drawing.Color.White;
        }

        #endregion

        #region Methods

        public void SetFont(FontFamily fontName, int size, FontStyle style)
        {
            // The int size becomes the Font's em size in points, so fractional sizes such as 8.25
            // cannot be set through this method.
            this.Font = new Font(fontName, size, style);
        }
        #endregion
    }
}
