using System.Windows.Forms;

namespace TORRIFEN.Functions
{
    /// <summary>
    /// The combo box the handheld's search screens use for their filter choice.
    /// </summary>
    public class ExComboBox : ComboBox
    {
    }
}
