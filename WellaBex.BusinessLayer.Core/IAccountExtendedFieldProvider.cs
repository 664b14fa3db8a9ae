/*
 * Account extensions: custom fields, extra coordinates, notes and type lists, plus readable and
 * writable billing and shipment addresses.
 */
using WellaBex.CommonData;

namespace WellaBex.BusinessLayer
{
    public interface IAccountExtendedFieldProvider : ICustomFieldProvider, IExtraCoordsProvider, INoteProvider, ITypeListProvider
    {
        CAddressInfo BillingAddress { get; set; }
        CAddressInfo ShipmentAddress { get; set; }
    }
}
