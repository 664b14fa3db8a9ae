/*
 * Gives read-only access to named objects through an API worker. Type queries map results to
 * common data, and loads wrap the common data of one item. Create, save and insert throw
 * NotImplementedException.
 */
using System;
using System.Collections.Generic;
using System.Linq;

using WellaBex.CommonData;
using WellaBex.CommonData.DataFactory;

using WellaBex.Integration.ApiSyncClient;
using WellaBex.Integration.ApiSyncClient.ApiObjects;
using System.Xml.Serialization;
using System.Net.Http;
using WellaBex.Integration.Outlook.OutlookSync;

namespace WellaBex.Integration.ApiSyncClient.Factories
{
    [DefaultService(typeof(INamedObjectFactory), true)]
    public class NamedObjectFactory : INamedObjectFactory
    {
        internal static ApiSyncWorkerBase<ApiNamedObject> CreateWorker()
        {
            return new ApiSyncWorkerBase<ApiNamedObject>("namedobjects", "");
        }

        /// <summary>
        /// Each read builds a new worker, so calls share no worker state.
        /// </summary>
        ApiSyncWorkerBase<ApiNamedObject> worker
        {
            get
            {
                return CreateWorker();
            }
        }

        public IEnumerable<CNamedObject> ReadByType(Guid objectType, bool enabledOnly)
        {
            var me = worker;
            // With enabledOnly, an Enabled condition is appended to the type filter with "and".
            var filter = ApiReader.BuildFilter("ObjectTypeID eq {0}", objectType);
            if (enabledOnly)
            {
                filter += ApiReader.BuildFilter(" and Enabled eq {0}", true);
            }
            return me.Query(filter).Select(c => c.CommonData);
        }


        public string GetName(Guid id)
        {
            var item = worker.LoadFromDatabase(id);
            // Returns null when no item is found for the id.
            return item == null ? null : item.Name;
        }


        public IObjectWrapper<CNamedObject> CreateStub(Guid id)
        {
            throw new NotImplementedException();
        }

        public ValidationResult Save(IObjectWrapper<CNamedObject> value)
        {
            throw new NotImplementedException();
        }

        public ValidationResult Insert(IObjectWrapper<CNamedObject> value)
        {
            throw new NotImplementedException();
        }

        public IObjectWrapper<CNamedObject> Load(Guid id)
        {
            var item = worker.LoadFromDatabase(id);
            // A missing item yields null instead of a wrapper.
            return item == null ? null : item.CommonData.WrapCommon();
        }
    }


}
