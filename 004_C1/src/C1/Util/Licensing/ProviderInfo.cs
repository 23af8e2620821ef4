namespace C1.Util.Licensing
{
	/// <summary>
	/// The type of C1MaskedTextBox.LicensingInformation. It carries nothing and nothing checks it.
	/// </summary>
	public class ProviderInfo
	{
	}
}

// namespaces that the grid's files import and that hold no types here
namespace C1.Util.Win { }
namespace C1.Win.exLib { }
namespace C1.Win.C1FlexGrid.Util.Editor { }
