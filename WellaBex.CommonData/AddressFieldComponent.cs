/*
 * Names each address part, with FullAddress as 0 and the separate parts numbered 1 through 6.
 */
using EntLib = WellaBex;

namespace WellaBex.CommonData
{
    public enum AddressFieldComponent
    {
        FullAddress = 0,
        Address1 = 1,
        Address2 = 2,
        City = 3,
        State = 4,
        PostalCode = 5,
        Country = 6,
    }
}
