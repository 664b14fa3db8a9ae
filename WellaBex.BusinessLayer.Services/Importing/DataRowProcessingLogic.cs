/*
 * Fills import objects from the current row, taking the owner from the OwnerID column and the lead
 * source from the Lead Source column. Lead source names are resolved to ids through a
 * case-insensitive dictionary that is filled from the named object factory on the first lookup. An
 * unknown name is inserted as a new enabled lead source and cached, so later rows with the same
 * name reuse that id.
 */
using System;
using System.Collections.Generic;
using System.Data;
using WellaBex.CommonData;
using System.Diagnostics;
using WellaBex.CommonData.DataFactory;

namespace WellaBex.BusinessLayer.Services.Importing
{
    [DefaultServiceAttribute(typeof(DataRowProcessingLogic))]
    public class DataRowProcessingLogic : DataRowLogicBase
    {
        private readonly INamedObjectFactory namedObjectFactory;

        /// <summary>
        /// This flag is set before the load, so the factory read happens at most once per instance,
        /// and the cache is never reloaded after that.
        /// </summary>
        private bool initialCache;
        Dictionary<string, Guid> dictLeadSources =
            new Dictionary<string, Guid>(StringComparer.OrdinalIgnoreCase);


        public DataRowProcessingLogic(INamedObjectFactory namedObjectFactory)
        {
            this.namedObjectFactory = namedObjectFactory;
        }

        public void SetLeadSourceId(ILeadableObject value)
        {
            if (value == null)
                throw new ArgumentNullException("value");

            Guid? leadSourceId = GetLeadSourceId();
            if (leadSourceId != null)
                value.LeadSourceId = leadSourceId;
        }

        /// <summary>
        /// Traces the length limit and the full trimmed text before it is cut.
        /// </summary>
        protected override void OnTruncating(string value, int maxLength)
        {
            Trace.TraceWarning("Maximum length of {0} for custom field exceeded: {1}", maxLength, value);
        }

        public void SetOwner(IHasOwner value)
        {
            if (value == null)
                throw new ArgumentNullException("value");

            DataRow row = DataRow;

            if (row.Table.Columns.Contains("OwnerID") && !row.IsNull("OwnerID"))
            {
                // An owner of Guid.Empty leaves the object's current owner unchanged.
                Guid? ownerID = (Guid?)row["OwnerID"];
                if (ownerID.GetValueOrDefault() != Guid.Empty)
                    value.OwnerId = ownerID.Value;
            }
        }

        public Guid? GetLeadSourceId()
        {
            // Names longer than 32 characters are cut before the lookup, so two long names with
            // the same first 32 characters map to one lead source.
            string value = GetString("Lead Source", 32);
            if (String.IsNullOrEmpty(value))
                return null;
            return GetLeadSourceId(value);
        }

        public Guid GetLeadSourceId(string leadSourceName)
        {
            if (String.IsNullOrWhiteSpace(leadSourceName))
                throw new ArgumentException(leadSourceName);
            Guid id = (Guid)ObjectTypeID.LeadSourceTypeID;

            if (initialCache == false)
            {
                initialCache = true;
                var leadSources = namedObjectFactory.ReadByType(id, false);
                foreach (var item in leadSources)
                    dictLeadSources[item.Name] = item.Id;
            }

            if (dictLeadSources.ContainsKey(leadSourceName))
                return dictLeadSources[leadSourceName];

            // The new lead source gets a fresh random Guid. The cache entry is added only after
            // Insert, so a failed insert leaves the name uncached.
            var stub = namedObjectFactory.CreateStub(Guid.NewGuid());
            var leadSource = stub.CommonObject;
            leadSource.ObjectTypeId = id;
            leadSource.Name = leadSourceName;
            leadSource.Enabled = true;
            namedObjectFactory.Insert(stub);
            dictLeadSources[leadSourceName] = leadSource.Id;

            return leadSource.Id;
        }
    }
}
