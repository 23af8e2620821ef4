/*
 * Extends the masked text box with a read-only property that returns its stored licensing provider
 * information.
 */
using C1.Util.Licensing;
using C1.Win.C1FlexGrid.Util.BaseControls;

namespace C1.Win.C1FlexGrid
{
	public class C1MaskedTextBox : MaskedTextBox
	{
        private ProviderInfo _licProvider;

	    public C1MaskedTextBox()
		{
		}

	    /// <summary>
	    /// This property has no setter, so callers can read the value but never replace it.
	    /// </summary>
	    public ProviderInfo LicensingInformation
		{
			get
			{
				return _licProvider;
			}
		}
	}
}
