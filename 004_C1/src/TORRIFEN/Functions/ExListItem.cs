using System.Windows.Forms;

namespace TORRIFEN.Functions
{
    /// <summary>
    /// A ListView item that carries the menu number it stands for and its image index.
    /// </summary>
    public class ExListItem : ListViewItem
    {
        public ExListItem(string text, int menuNo, int imgIndex) : base(text, imgIndex)
        {
            MenuNo = menuNo;
        }

        public int MenuNo { get; }
    }
}
