/*
 * Combines id, name, contact and lead reference contracts with email and company text.
 */
using WellaBex.CommonData;

namespace WellaBex.Integration.Outlook.OutlookSync
{
	public interface IActivityContainer: IHasId, IHasName, IContactRefObject, ILeadRefObject
	{
		string Email { get; }
		string CompanyName { get; }
	}
}
