/*
 * A ListView that adds ExListItem rows and reports the first selected row as an ExListItem.
 */
using System.Windows.Forms;

namespace TORRIFEN.Functions
{
    public class ExListView : ListView
    {
        #region Methods

        public void AddItem(string text, int menuNo, int imgIndex)
        {
            this.SuspendLayout();

            this.Items.Add(new ExListItem(text, menuNo, imgIndex));

            this.ResumeLayout();
        }

        #endregion

        #region Properties

        public ExListItem SelectedItem
        {
            get
            {
                // With nothing selected, it returns a placeholder with empty text and -1 for both
                // numbers rather than null.
                if ((SelectedIndices.Count > 0))
                    return this.Items[SelectedIndices[0]] as ExListItem;
                else
                    return new ExListItem ("", -1,-1);
            }
        }

        #endregion
    }
}
