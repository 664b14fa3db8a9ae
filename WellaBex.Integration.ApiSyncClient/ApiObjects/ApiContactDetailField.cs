/*
 * Describes a contact custom field and serves it through four descriptor interfaces, mostly
 * through explicit members that forward to the public properties. Through IExtendedDescriptorInfo,
 * callers get Name as the only alias and a drop-down list split from one string, while StrongType
 * is not available.
 */
using System;
using System.Collections.Generic;

using WellaBex.CommonData;
using WellaBex.DAL;

namespace WellaBex.Integration.ApiSyncClient.ApiObjects
{
    public sealed class ApiContactDetailField :
        IExtendedDescriptorInfo,
        IDescriptorInfo,
        ICustomFieldDescriptor,
        ICustomFieldRef
    {
        public Guid ContactDetailFieldId { get; set; }
        public String Name { get; set; }
        public String DataType { get; set; }
        public String DataFormat { get; set; }
        public String DropDownValues { get; set; }
        public String Description { get; set; }
        public Int16 Order { get; set; }
        public bool Enabled { get; set; }
        public DateTime? LastEditDate { get; set; }
        public DateTime? CreationDate { get; set; }


        DatabaseFieldTypes IExtendedDescriptorInfo.StrongType
        {
            get
            {
                // Reading StrongType through this interface throws, so the field's type is only
                // available as the DataType string.
                throw new NotSupportedException();
            }
        }

        IEnumerable<string> IExtendedDescriptorInfo.FieldAliases
        {
            get { yield return Name; }
        }

        string IDescriptorInfo.DataType
        {
            get { return DataType; }
        }

        string IDescriptorInfo.DataFormat
        {
            get { return DataFormat; }
        }

        string IDescriptorInfo.Name
        {
            get { return Name; }
        }

        Guid ICustomFieldRef.FieldId
        {
            get { return ContactDetailFieldId; }
        }

        /// <summary>
        /// Splits on semicolons without trimming, so "a; b" gives "a" and " b"; a null, empty or
        /// whitespace-only string returns null, not an empty array.
        /// </summary>
        string[] IExtendedDescriptorInfo.DropDownValues()
        {
            return String.IsNullOrWhiteSpace(DropDownValues)
                ? null
                : DropDownValues.Split(';');
        }

        /// <summary>
        /// Order widens from Int16 to int here.
        /// </summary>
        int ICustomFieldDescriptor.SortOrder
        {
            get { return Order; }
        }
    }
}
