/*
 * Option value from the API whose value properties are thin views over one private COptionValue.
 * AsCommonValue returns that same live instance, so later setter calls show up in it.
 */
using System;

using WellaBex.CommonData;
using WellaBex.DAL;

namespace WellaBex.Integration.ApiSyncClient.ApiObjects
{
    public class ApiOption : IHasIdSettable
    {
        private readonly COptionValue commonValue = new COptionValue();

        public Guid OptionID { get; set; }

        /// <summary>
        /// Exposed as int and cast to and from DatabaseFieldTypes; the cast does not check that the
        /// number names a defined member.
        /// </summary>
        public int ValueType
        {
            get { return (int) commonValue.ValueType; }
            set { commonValue.ValueType = (DatabaseFieldTypes) value; }
        }

        public string ValueString
        {
            get { return commonValue.ValueString; }
            set { commonValue.ValueString = value; }
        }

        public DateTime? ValueDate
        {
            get { return commonValue.ValueDate; }
            set { commonValue.ValueDate = value; }
        }

        public Single? ValueNumber
        {
            get { return commonValue.ValueNumber; }
            set { commonValue.ValueNumber = value; }
        }

        /// <summary>
        /// SetId and Id both work on OptionID, which serves as the identity under IHasIdSettable.
        /// </summary>
        public void SetId(Guid id)
        {
            OptionID = id;
        }

        public Guid Id
        {
            get { return OptionID; }
        }

        public COptionValue AsCommonValue
        {
            get { return commonValue; }
        }
    }
}
