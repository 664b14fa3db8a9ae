/*
 * An object identified by its id together with its ObjectTypeID.
 */
using WellaBex.CommonData;

namespace WellaBex.BusinessLayer
{
    public interface IObjectMoniker : IHasId
	{
	 	ObjectTypeID ObjectTypeId { get; }
	}
}
