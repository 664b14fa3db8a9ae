/*
 * Serves user-defined field names and option values read from the API. Each set is fetched once,
 * on first use, and kept for the life of the instance. Writes are not supported and throw.
 */
using System;
using System.Collections.Generic;

using WellaBex.CommonData;
using WellaBex.CommonData.CacheControl;
using WellaBex.CommonData.DataFactory;
using WellaBex.Integration.ApiSyncClient.ApiObjects;

namespace WellaBex.Integration.ApiSyncClient.Factories
{
    [DefaultService(typeof(IDbOptionsFactory))]
    public class ApiDbOptionsFactory : IDbOptionsFactory
    {
        Dictionary<int, string> values;
        Dictionary<Guid, COptionValue> options;

        /// <summary>
        /// Each dictionary is loaded only while it is still null. Null items are skipped, and a
        /// repeated id keeps the last item read.
        /// </summary>
        void EnsureValues()
        {
            if (values == null)
            {
                values = new Dictionary<int, string>();
                ApiReader reader = new ApiReader("UserDefinedFields", "");
                foreach (var item in reader.QueryList<ApiUserDefinedField>(0))
                {
                    if (item != null)
                    {
                        values[item.UserDefinedFieldId] = item.Name;
                    }
                }
            }
            if (options == null)
            {
                options = new Dictionary<Guid, COptionValue>();
                ApiReader reader = new ApiReader("options", "");
                foreach (var item in reader.QueryList<ApiOption>(0))
                {
                    if (item != null)
                    {
                        options[item.OptionID] = item.AsCommonValue;
                    }
                }
            }
        }

        public IEnumerable<KeyValuePair<int, string>> ReadAllValues()
        {
            EnsureValues();
            
            // Returns the cached dictionary itself, not a copy.
            return values;
        }

        public string GetValue(int key)
        {
            EnsureValues();
            
            // Unknown keys yield null rather than throwing.
            if (!values.ContainsKey(key)) return null;
            
            return values[key];
        }


        public void SetValue(int key, string value)
        {
            // Field names cannot be written through this factory.
            throw new NotImplementedException();
        }        
        
        /// <summary>
        /// Unknown option ids yield null.
        /// </summary>
        public COptionValue GetOption(Guid optionId)
        {
            EnsureValues();
            
            if (options.ContainsKey(optionId))
            {
                return options[optionId];
            }
            return null;
        }

        public void SetOption(Guid optionId, COptionValue value)
        {
            throw new NotImplementedException();
        }
    }
}
