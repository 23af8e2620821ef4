// Stand-in for DevExpress.Utils (appearance and alignment): an appearance object that applies its
// font to the control that owns it, and keeps the colours a grid row style asks for.
using System.Drawing;
using System.Windows.Forms;

namespace DevExpress.Utils
{
    public enum HorzAlignment { Default, Near, Center, Far }

    public class AppearanceOptions
    {
        public bool UseFont { get; set; }
    }

    public class AppearanceObject
    {
        readonly Control owner;
        Font font;
        public AppearanceObject(Control owner) { this.owner = owner; }
        public AppearanceOptions Options { get; } = new AppearanceOptions();
        public Color BackColor { get; set; }
        public Color BackColor2 { get; set; }
        public Font Font
        {
            get { return font; }
            set { font = value; if (owner != null) owner.Font = value; }
        }
    }
}
