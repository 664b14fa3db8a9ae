/*
 * Defines export outcomes and an internal contract for recipient-carrying objects.
 */
namespace WellaBex.Integration.Outlook.OutlookSync
{
	public enum ExportResult
	{
		NoChange,
		NotSaved,
		ChangedAndSaved
	}

	internal interface IHasRecipients
	{
		DataContracts.EmailRecipientInfo[] Recipients { get; set; }
	}
}
