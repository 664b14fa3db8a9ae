/*
 * Keeps an in-memory cache of API objects keyed by Id, recording for each whether it was created
 * locally and a SHA-256 hash of its XML serialization taken when it was loaded. Loading by id,
 * querying and stub creation fill the cache. SaveChanges walks a snapshot of it, POSTs new entries
 * and PUTs entries whose current hash differs from the recorded one. After each save that
 * CheckServerUpdateError reports as clean, the object is recorded again as loaded, so it is
 * skipped until it changes again. Deletion checks call separate endpoints and do not touch the
 * cache.
 */
using WellaBex.CommonData;
using WellaBex.Integration.ApiSyncClient.ApiObjects;
using WellaBex.Integration.Outlook.OutlookSync;
using WellaBex.Integration.Outlook.OutlookSync.DataContracts;
using System;
using System.Net.Http;
using System.Net.Http.Formatting;
using System.Security.Cryptography;
using System.Xml.Serialization;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Threading.Tasks;

namespace WellaBex.Integration.ApiSyncClient
{
    internal class ApiSyncWorkerBase<T> : ApiReader, IContactManagerSyncClarityWorker<T>, IContactManagerSyncClarityWorker, IApiTimeAdjuster
        where T : class, IHasIdSettable, new()
    {
        /// <summary>
        /// Keyed by object Id, so loading or stubbing the same Id again replaces the earlier entry
        /// and its change-tracking state.
        /// </summary>
        private readonly Dictionary<Guid, ObjectInfo> loaded = new Dictionary<Guid, ObjectInfo>();
        /// <summary>
        /// Static, so it is shared by every worker for the same T; it is used only to produce the
        /// change-detection hash.
        /// </summary>
        static XmlSerializer ser = new XmlSerializer(typeof(T));

        #region sub types
        /// <summary>
        /// HashWhenLoaded stays null for stubs; Value is a reference, so edits made to the object
        /// after loading show up when SaveChanges rehashes it.
        /// </summary>
        struct ObjectInfo
        {
            public T Value;
            public Boolean IsNew;
            public String HashWhenLoaded;
        }
        enum ObjectState
        {
            Existing,
            New,
        }
        #endregion

        public ApiSyncWorkerBase(string controllerUri, String filterRead)
            : base(controllerUri, filterRead)
        {
        }

        public IEnumerable<T> DirectQuery(string query)
        {
            return QueryList<T>(query);
        }

        /// <summary>
        /// Change detection rests on this hash, so only what XmlSerializer writes (public
        /// read/write members) counts as a change.
        /// </summary>
        static String CalculateHash(T value)
        {
            if (value == null)
            {
                return null;
            }

            using (MemoryStream stream = new MemoryStream())
            {
                ser.Serialize(stream, value);
                // Rewinds after serializing; without this ComputeHash would read from the end and
                // hash empty input for every object.
                stream.Position = 0;
                using (SHA256 sha = SHA256.Create())
                {
                    return Convert.ToBase64String(sha.ComputeHash(stream));
                }
            }
        }

        #region -- crud methods
        public IEnumerable<T> EnumerateLoadedObjects()
        {
            return from v in loaded.Values
                   select v.Value;
        }
        /// <summary>
        /// Overwrites any existing entry, including a stub, which sets IsNew back to false so the
        /// object is PUT rather than POSTed.
        /// </summary>
        private void AddLoadedValue(T value)
        {
            loaded[value.Id] = new ObjectInfo
            {
                HashWhenLoaded = CalculateHash(value),
                IsNew = false,
                Value = value,
            };
        }
        public T LoadFromDatabase(Guid id)
        {
            // Guid.Empty skips the request entirely and returns null, since T is a class.
            T result = id == Guid.Empty ? default(T) : Load<T>(id);
            if (result != null)
            {
                AddLoadedValue(result);

            }
            return result;
        }
        protected virtual void ProcessCreateStub(T value)
        {

        }
        /// <summary>
        /// Returns null for Guid.Empty; otherwise the stub is cached as new with no hash and is
        /// POSTed on the next SaveChanges.
        /// </summary>
        public T CreateStub(Guid id)
        {
            if (id != Guid.Empty)
            {
                T result = new T();

                result.SetId(id);
                ProcessCreateStub(result);

                // Replaces any already-loaded object with this id, so that object will no longer
                // be saved.
                loaded[id] = new ObjectInfo
                {
                    IsNew = true,
                    Value = result,
                };

                return result;
            }
            return null;
        }
        public void DropCache(Guid id)
        {
            loaded.Remove(id);
        }


        public IEnumerable<T> Query(String filter)
        {
            return Query(filter, null);
        }

        /// <summary>
        /// Lazy iterator: objects are cached only as the caller enumerates, and null entries are
        /// skipped.
        /// </summary>
        public IEnumerable<T> Query(String filter, string urlParameters)
        {
            foreach (var task in QueryListByFilter<T>(filter, urlParameters))
            {
                if (task != null)
                {
                    AddLoadedValue(task);
                    yield return task;
                }
            }
        }
        public void LoadAllClarityObjects()
        {
            // Resets in finally so the flag does not stay set if the query throws.
            DisallowError404 = true;
            try
            {
                foreach (var task in QueryList<T>(100))
                {
                    if (task != null)
                    {
                        AddLoadedValue(task);
                    }
                }
            }
            finally
            {
                DisallowError404 = false;
            }
        }

        /// <summary>
        /// Returns null when nothing needs sending, meaning the object is not new and its hash is
        /// unchanged.
        /// </summary>
        Task<HttpResponseMessage> CreateSaveTask(HttpClient client, ObjectInfo info)
        {
            if (info.IsNew)
            {
                return client.PostAsJsonAsync(GetUriByQuery(null), info.Value);
            }
            if (info.HashWhenLoaded != CalculateHash(info.Value))
            {
                return client.PutAsJsonAsync(GetUriFromId(info.Value.Id), info.Value);
            }
            return null;
        }

        public void SaveChanges()
        {

            using (var client = CreateClient())
            {
                // Snapshot needed because AddLoadedValue writes to the dictionary inside the loop,
                // which would break enumeration of loaded.Values.
                ObjectInfo[] localCopy = loaded.Values.ToArray();
                for (int i = 0; i < localCopy.Length; i++)
                {
                    var info = localCopy[i];
                    T value = info.Value;
                    // A null task is allowed in a using statement; the inner check then skips
                    // objects that are unchanged.
                    using (var task = CreateSaveTask(client, info))
                    {
                        if (task != null)
                        {
                            // A null result counts as success; re-recording the value stores the
                            // new hash and clears IsNew, so a second SaveChanges sends nothing.
                            if (CheckServerUpdateError<T>(task, value, true, () => $"IsNew: {info.IsNew}") == null)
                            {
                                AddLoadedValue(value);
                            }
                        }
                    }
                }
            }
        }

        public int ClarityObjectsCount => loaded.Count;

        /// <summary>
        /// Returns null when the endpoint yields nothing; when a deletion has no DeletedOn, the
        /// current UTC time is used.
        /// </summary>
        public DeleteOutlookItem[] DetectObjectsToDeleteInContactManager()
        {
            ApiDeletionInfo[] infos = LoadByUrl<ApiDeletionInfo[]>(GetUriByQuery("/getDeleted"));

            if (infos == null)
            {
                return null;
            }

            return (from d in infos
                    select new DeleteOutlookItem
                    {
                        ID = d.Id,
                        LastUpdatedUtc = d.DeletedOn.GetValueOrDefault(DateTime.UtcNow),
                    }).ToArray();
        }

        /// <summary>
        /// Returns false when no deletion record comes back.
        /// </summary>
        public Boolean DetectHasBeenDeleted(Guid id)
        {
            var info = LoadByUrl<ApiDeletionInfo>(GetUriByQuery("/FindDeleted?id=" + id));
            return info != null && info.Deleted;
        }

        public string[] GetCustomPropertyNames()
        {
            return null;
        }
        #endregion
    }
}
