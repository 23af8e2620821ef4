/*
 * A Label that also stores a shortcut key and a language code as designer properties under the
 * WorkGroup category. It can also replace its font in one call.
 */
using System.Windows.Forms;
using System.Drawing;

namespace WorkGroup.Controls
{
    public class WgLabel: Label,IWgControl
    {
        private Keys shortcutKeys;
        [System.ComponentModel.DefaultValue("")]
        [System.ComponentModel.Category("WorkGroup")]
        [System.ComponentModel.Localizable(true)]
        [System.ComponentModel.Description("")]
        [System.ComponentModel.Bindable(true)]
        public Keys ShortcutKeys
        {
            set { this.shortcutKeys = value; }
            get { return this.shortcutKeys; }
        }
        private string languageCode;
        [System.ComponentModel.Bindable(true)]
        [System.ComponentModel.Category("WorkGroup")]
        [System.ComponentModel.DefaultValue("")]
        [System.ComponentModel.Localizable(true)]
        [System.ComponentModel.Description("")]
        public string LanguageCode
        {
            set { this.languageCode = value; }
            get { return this.languageCode; }
        }
        /// <summary>
        /// A new Font is built from the family, the size and the style, and it replaces the current
        /// one. The size is read in points, the default unit of this Font constructor.
        /// </summary>
        public void SetFont(FontFamily fontName, int size, FontStyle style)
        {
            this.Font = new Font(fontName, size, style);
        }

    }
}
