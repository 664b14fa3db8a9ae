/*
 * Gets and associates table metadata for an object type described by ObjectValidationTypeInfo.
 */
using EntLib = WellaBex;

namespace WellaBex.CommonData
{
    public interface IMetaDataProvider
    {
        MetaDataTableInfo GetMetaDataInfo(ObjectValidationTypeInfo dataType);

        void AssociateMetaData(MetaDataTableInfo metaData, ObjectValidationTypeInfo dataType);

    }
}
