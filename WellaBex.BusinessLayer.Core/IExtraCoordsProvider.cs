/*
 * Reads and writes extra addresses and coordinate values keyed by a coordinate Guid. Writes return
 * a SetCoordResult. GetExtraAddress has an overload with an autoCreate flag, and SetExtraCoord has
 * an emptyOnly flag. HasExtraCooords reports whether any exist.
 */
using System;

using WellaBex.CommonData;

namespace WellaBex.BusinessLayer
{
    public interface IExtraCoordsProvider
    {
        CAddressInfo GetExtraAddress(Guid coordId);
        CAddressInfo GetExtraAddress(Guid coordId, bool autoCreate);
        SetCoordResult SetExtraAddress(Guid coordId, CAddressInfo address);
        SetCoordResult SetExtraCoord(Guid coordId, string value, bool emptyOnly);
        string GetExtraCoord(Guid coordId);
        bool HasExtraCooords { get; }
    }
}
