/*
 * Exposes a contact's custom-field value through IExtendedField, and every value view reads or
 * writes the single Data string. FieldInfo hands back the linked ApiContactDetailField, so field
 * metadata comes from that object, and FieldName stays null until Field is set.
 */
using System;
using System.Collections.Generic;

using WellaBex.CommonData;
using WellaBex.DAL;

namespace WellaBex.Integration.ApiSyncClient.ApiObjects
{
    public class ApiContactDetailData : IExtendedField
    {
        public Guid ContactDetailDataId { get; set; }
        public Guid ContactDetailFieldId { get; set; }
        public Guid ContactId { get; set; }
        public String Data { get; set; }
        public DateTime? LastEditDate { get; set; }
        public DateTime? CreationDate { get; set; }
        public DateTime? DateData { get; set; }
        public Decimal? NumericData { get; set; }
        public String Notes { get; set; }
        public DateTime? DetailsStamp { get; set; }

        public virtual ApiContactDetailField Field { get; set; }

        public IExtendedDescriptorInfo FieldInfo
        {
            get { return Field; }
        }

        public string FormattedValue
        {
            get { return Data; }
        }

        public object UntypedValue
        {
            get { return Data; }
            // A non-string assignment stores null, because the as cast yields null instead of
            // throwing.
            set { Data = value as string; }
        }

        public FieldValue Value
        {
            // Each read builds a new FieldValue from Data, so edits to the returned object do not
            // reach Data.
            get { return new FieldValue {Data = Data}; }
            set { Data = value.Data; }
        }

        public Guid FieldId
        {
            get { return ContactDetailFieldId; }
        }

        public string FieldName
        {
            get { return Field == null ? null : Field.Name; }
        }

        public IEnumerable<string> FieldAliases
        {
            // Yields an empty sequence; the field's own Name alias is reachable through FieldInfo.
            get { yield break; }
        }
    }
}
