using Outlook = Microsoft.Office.Interop.Outlook;

namespace GarviZo.Clarity
{
	/// <summary>
	/// Makes the save providers of one Outlook instance (a service: GCF.GetService gives it).
	/// </summary>
	public class SaveToClarityProviderFactory
	{
		public Outlook._Application OutlookApplication { get; set; }

		public ISaveToClarityProvider Create()
		{
			return new SaveToClarityProviderBase(this.OutlookApplication);
		}

		/// <summary>
		/// Readies the provider to be handed to a background thread: from here on it holds only the
		/// data read from the items, no Outlook objects.
		/// </summary>
		public ISaveToClarityProvider Serialize(ISaveToClarityProvider provider)
		{
			provider.PrepareBackgroundOperation();
			return provider;
		}
	}
}
