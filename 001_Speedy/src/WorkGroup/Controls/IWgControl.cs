/*
 * Declares the members a WinForms control exposes for a language code, shortcut keys and font
 * changes.
 */
using System.Windows.Forms;
using System.Drawing;


namespace WorkGroup.Controls
{
    public interface IWgControl
    {
        string LanguageCode { get; set; }
        System.Windows.Forms.Keys ShortcutKeys { get; set; }
        void SetFont(FontFamily fontName, int size, FontStyle style);
    }
}
