/*
 * Holds the shared machinery for Outlook item processors: an attribute that marks essential
 * fields, and an abstract base that wraps an OutlookItemBase and forwards its identity and
 * timestamp properties. Items are located through the namespace object's GetItemFromID using
 * EntryID and StoreID. Filtering by restrictions checks the timestamp before the subclass's
 * date-range test. GetMappingByType builds, once per processor type and under a lock, a reflection
 * map from essential fields to processor properties and their Utc companions, which GetByLevel
 * filters by validation level. Static helpers tag items with categories, wrap COM items in
 * Redemption safe objects, enumerate user properties and convert values before they are set.
 */
namespace WellaBex.Integration.Outlook.OutlookSync
{
    using System;
    using System.Collections;
    using System.Collections.Generic;
    using System.Linq;
    using System.Reflection;
    using System.Runtime.Serialization.Json;
    using System.Text.RegularExpressions;
    using WellaBex;
    using static WellaBex.GCF;
    using WellaBex.Integration.Outlook.ComImport;
    using WellaBex.Integration.Outlook.OutlookSync.DataContracts;
    using Redemption;

    #region Attribute

    /// <summary>
    /// Defines an essential field of the OutlookItemBase class.
    /// If an item doesn't have a value for an essential field,
    /// it will possibly trigger a validation error on the receiving end.
    /// </summary>
    [Serializable]
    [AttributeUsage(AttributeTargets.Property | AttributeTargets.Field, AllowMultiple = false)]
    public sealed class EssentialFieldAttribute : Attribute
    {
        /// <summary>
        /// With no arguments, params yields an empty array rather than null, so a bare
        /// [EssentialField()] adds the property to no extra level.
        /// </summary>
        public EssentialFieldAttribute(params ItemValidateResult[] validationResults)
        {
            ExtraValidationResults = validationResults;
        }

        public int Order { get; set; }

        public ItemValidateResult[] ExtraValidationResults { get; set; }
    }

    #endregion
    
    public abstract partial class OutlookItemBaseProcessor : IHasId
    {
        /// <summary>
        /// Same object that derived processors keep as their typed field; all forwarding properties
        /// below read and write it.
        /// </summary>
        readonly OutlookItemBase item;

        /// <summary>
        /// Shared across threads and locked on itself, keyed by processor type.
        /// </summary>
        static readonly Dictionary<Type, MappingInfo> cachedProps = new Dictionary<Type, MappingInfo>();

        /// <summary>
        /// CoreMapping maps each attribute-bearing property of the fields type to the same-named
        /// property of the processor type. DatesUtc maps a processor property to its "Utc"-suffixed
        /// companion. AdditionalMappings maps a validation level to the set of fields-type
        /// properties tagged with it.
        /// </summary>
        struct MappingInfo
        {
            public Dictionary<PropertyInfo, PropertyInfo> CoreMapping;
            public Dictionary<PropertyInfo, PropertyInfo> DatesUtc;
            public Dictionary<ItemValidateResult, HashSet<PropertyInfo>> AdditionalMappings;

            /// <summary>
            /// CanImportAll yields every core pair, and any other level yields only the core pairs
            /// whose key is in that level's set. A level with no set, including MustSkip, yields
            /// nothing. The pairs are produced lazily as the caller enumerates.
            /// </summary>
            public IEnumerable<KeyValuePair<PropertyInfo, PropertyInfo>> GetByLevel(ItemValidateResult level)
            {
                switch (level)
                {
                    case ItemValidateResult.CanImportAll:
                        foreach (var kvp in CoreMapping)
                            yield return kvp;
                        break;

                    default:
                        if (AdditionalMappings != null && AdditionalMappings.ContainsKey(level))
                        {
                            var additional = AdditionalMappings[level];

                            foreach (var kvp in CoreMapping)
                                if (additional.Contains(kvp.Key))
                                    yield return kvp;
                        }
                        break;
                }
            }
        }

        public OutlookItemBaseProcessor(OutlookItemBase item)
        {
            this.item = item;
        }

        public abstract bool IsMatch(DateTime? dateMin, DateTime? dateMax);

        public OutlookItemBase BaseItem
        {
            get { return item; }
        }

        /// <summary>
        /// Returns null and logs the item Id when there is no EntryID; otherwise it looks the item
        /// up with both stored IDs.
        /// </summary>
        public object Deserialize(object ns)
        {
            if (string.IsNullOrEmpty(EntryID))
            {
                LogService.Log("Deserialization of {0} not possible because EntryID is null", Id);
                return null;
            }
            return Deserialize(ns, EntryID, StoreID);
        }

        /// <summary>
        /// A missing setting counts as false.
        /// </summary>
        static bool HandleUserProperties()
        {
            return Settings.GetSettingBool("OutlookSync", "HandleUserProperties") ?? false;
        }

        #region GetTimestamp

        /// <summary>
        /// Any exception from the property read or the cast to DateTime gives null instead of
        /// propagating.
        /// </summary>
        public static DateTime? GetTimestamp(object mapiObject)
        {
            try
            {
                return (DateTime)mapiObject.GetProperty("LastModificationTime");
            }
            catch
            {
                return null;
            }
        }

        #endregion

        #region virtual methods

        public virtual void ReadNonEssentialFields(object comObject)
        {
        }

        public virtual bool UpdateNonEssentialFields(object comObject)
        {
            return false;
        }

        #endregion 

        #region static methods

        /// <summary>
        /// An empty StoreID is passed as Missing.Value so the COM call uses its optional default.
        /// If the lookup with a StoreID fails, it is retried without one. If every attempt fails,
        /// the IDs are logged and null returned. An empty entryID returns null without logging.
        /// </summary>
        public static object Deserialize(object ns, string entryID, string storeID)
        {
            if (!string.IsNullOrEmpty(entryID))
            {
                try
                {
                    return ns.RunMethod("GetItemFromID", entryID, string.IsNullOrEmpty(storeID) ? Missing.Value : storeID);
                }
                catch
                {
                    if (!string.IsNullOrEmpty(storeID))
                        try
                        {
                            return ns.RunMethod("GetItemFromID", entryID, Missing.Value);
                        }
                        catch { }

                    LogService.Log("Object not found: EntryID '{0}', StoreID '{1}'", entryID, storeID);
                }
            }
            return null;
        }

        /// <summary>
        /// The date-range test runs only when the timestamp check passes; LastUpdated is handed
        /// over as a lambda rather than a value.
        /// </summary>
        public bool IsMatch(RequestObjectInfoRestrictionsProcessor restrictions)
        {
            if (restrictions.MatchTimestamp(() => LastUpdated))
            {
                return IsMatch(restrictions.DateMinUtc, restrictions.DateMaxUtc);
            }
            return false;
        }

        #endregion

        #region IHasId

        public Guid Id
        {
            get { return item.Id; }
            set { item.Id = value; }
        }

        #endregion


        #region properties

        public bool IsNew
        {
            get { return item.IsNew; }
            set { item.IsNew = value; }
        }

        public DateTime LastUpdated
        {
            get { return item.LastUpdated; }
            set { item.LastUpdated = value; }
        }

        public UserDefinedProperty[] UserProperties
        {
            get { return item.UserProperties; }
            set { item.UserProperties = value; }
        }

        public string EntryID
        {
            get { return item.EntryID; }
            set { item.EntryID = value; }
        }

        public string StoreID
        {
            get { return item.StoreID; }
            set { item.StoreID = value; }
        }

        #endregion

        #region helper methods

        /// <summary>
        /// Years outside 1800 to 3000 count as no date. Example: year 3000 gives false, while 3001
        /// or 1799 gives true.
        /// </summary>
        public static bool IsNullDate(DateTime dt)
        {
            return dt.Year > 3000 || dt.Year < 1800;
        }

        /// <summary>
        /// The whole lookup and build run under the lock on cachedProps. The cache is keyed only by
        /// t, so a later call with the same t and a different fieldsType gets the first mapping.
        /// </summary>
        static MappingInfo GetMappingByType(Type t, Type fieldsType)
        {
            lock (cachedProps)
            if (cachedProps.ContainsKey(t))
            {
                return cachedProps[t];
            }
            else
            {
                var mi = new MappingInfo()
                {
                    CoreMapping = new Dictionary<PropertyInfo, PropertyInfo>(),
                    DatesUtc = new Dictionary<PropertyInfo, PropertyInfo>(),
                    AdditionalMappings = new Dictionary<ItemValidateResult, HashSet<PropertyInfo>>(),
                };

                // Added to the cache before it is filled; other callers wait on the lock until
                // the mapping is complete.
                cachedProps.Add(t, mi);

                var essentialFields = from f in fieldsType.GetProperties()
                                      where f.IsDefined(typeof(EssentialFieldAttribute), false)
                                      select f;

                // Properties are matched to the processor type by name alone, so a same-named
                // property on t is mapped even if its type differs.
                var effDic = essentialFields.ToDictionary(f => f.Name);

                foreach (var pi in t.GetProperties())
                {
                    if (effDic.ContainsKey(pi.Name))
                    {
                        var mp = effDic[pi.Name];

                        // The attribute is read from the fields-type property, not from the
                        // processor's property, so levels come from the fields type.
                        var ea = ((EssentialFieldAttribute[])mp.GetCustomAttributes(typeof(EssentialFieldAttribute), false)).FirstOrDefault();
                        if (ea != null && ea.ExtraValidationResults != null)
                        {
                            foreach (var r in ea.ExtraValidationResults)
                            {
                                // CanImportAll and MustSkip never get their own field set, so GetByLevel
                                // yields nothing for them.
                                if (r != ItemValidateResult.CanImportAll && r != ItemValidateResult.MustSkip)
                                {
                                    HashSet<PropertyInfo> lst;
                                    if (mi.AdditionalMappings.ContainsKey(r))
                                        lst = mi.AdditionalMappings[r];
                                    else
                                    {
                                        lst = new HashSet<PropertyInfo>();
                                        mi.AdditionalMappings[r] = lst;
                                    }

                                    lst.Add(mp);
                                }
                            }
                        }

                        // Key is the fields-type property and value the processor property; a
                        // processor property that matches an essential field is never also treated
                        // as a Utc companion.
                        mi.CoreMapping.Add(mp, pi);
                    }
                    else if (pi.Name.EndsWith("Utc", StringComparison.InvariantCultureIgnoreCase))
                    {
                        // Example: "StartUtc" strips three characters to look up "Start", giving
                        // DatesUtc[Start] = StartUtc. The suffix test ignores case, but the
                        // GetProperty lookup does not, and a companion with no base property is
                        // skipped.
                        var corePI = t.GetProperty(pi.Name.Substring(0, pi.Name.Length - 3));
                        if (corePI != null)
                        {
                            mi.DatesUtc.Add(corePI, pi);
                        }
                    }
                }

                return mi;
            }
        }

        static Dictionary<PropertyInfo, PropertyInfo> emailSyncContextCache = new Dictionary<PropertyInfo, PropertyInfo>();
        /// <summary>
        /// OLE Automation date zero, the value Outlook-style date properties use for "no date".
        /// </summary>
        static readonly DateTime OutlookDateForNull = DateTime.FromOADate(0);

        /// <summary>
        /// Sets a category
        /// </summary>
        /// <param name="comObject"></param>
        /// <param name="setCategory"></param>
        /// <returns>true if the value has ben changed in the parameter comObject</returns>
        public static bool MarkItemWithCategory(object comObject, string setCategory)
        {
            bool found = false;
            var cat = ComHelper.GetProperty(comObject, "Categories") as string;
            if (!string.IsNullOrEmpty(cat))
            {
                string[] li = cat.Split(new string[] { ", " }, StringSplitOptions.None);

                if (li.Any(s => string.Equals(s, setCategory, StringComparison.CurrentCultureIgnoreCase)))
                    found = true;
            }

            // Not found? (Re)set category
            if (!found)
            {
                if (!string.IsNullOrEmpty(cat))
                    cat += ", ";

                cat += setCategory;

                return comObject.SetPropertyIfDifferent("Categories", cat);
            }

            return false;
        }

        /// <summary>
        /// Builds a sort key: End maps to "ZZend" so it sorts after ordinary names, and
        /// "Email1Address" becomes "Email1AddressZZZ", which sorts after "Email1AddressType"
        /// because 'Z' follows 'T'.
        /// </summary>
        static string SortFunction(PropertyInfo pi)
        {
            if (pi.Name == nameof(DateRangeInfo.End))
                return "ZZend";

            if (Regex.IsMatch(pi.Name, @"^Email\dAddress$", RegexOptions.IgnoreCase))
                return pi.Name + "ZZZ";

            return pi.Name;
        }

        /// <summary>
        /// X chooses which Redemption safe wrapper receives the COM item, and safeProps lists the
        /// property names that belong to that wrapper. Any other item type sets both outputs to
        /// null, so callers must handle nulls.
        /// </summary>
        static void ReadSafeObj<X>(object item, out object safeObj, out string[] safeProps)
        {
            if (typeof(X) == typeof(_ContactItem))
            {
                var obj = RedemptionLoader.new_SafeContactItem();
                obj.Item = item;
                safeObj = obj;
                safeProps = new string[]{
                    "Body",
    "Email1Address" ,
    "Email2Address",
    "Email3Address",
    "Email1AddressType",
    "Email2AddressType",
    "Email3AddressType",
    "Email1DisplayName",
    "Email2DisplayName",
    "Email3DisplayName",
    "HTMLBody",
    "ReferredBy",
    "RTFBody",
    "IMAddress",
    "NetMeetingAlias"
                };
            }
            else if (typeof(X) == typeof(_AppointmentItem))
            {
                var obj = RedemptionLoader.new_SafeAppointmentItem();
                obj.Item = item;
                safeObj = obj;
                safeProps = new string[]{

                    "Body",
                   "HTMLBody",
                   "NetMeetingOrganizerAlias",
                   "OptionalAttendees",
                   "Organizer",
                   "RequiredAttendees",
                   "Resources",
                   "RTFBody",
                   "SendAsICal"                    
                };
            }
            else if (typeof(X) == typeof(_TaskItem))
            {
                var obj = RedemptionLoader.new_SafeTaskItem();
                obj.Item = item;
                safeObj = obj;
                safeProps = new string[]{
                    "Body",
    "ContactNames",
    "Delegator",
    "HTMLBody",
    "Owner" ,
    "RTFBody",
    "StatusOnCompletionRecipients" ,
    "StatusUpdateRecipients"
                };
            }
            else
            {
                safeObj = null;
                safeProps = null;
            }
        }

        /// <summary>
        /// With user-property handling on, yields every user property with its 1-based index;
        /// otherwise yields only the "WELLABEXGUID" property, with index -1.
        /// </summary>
        static IEnumerable<KeyValuePair<int, object>> EnumerateUserProperties(object ups, bool handleUserProperties)
        {
            if (handleUserProperties)
            {
                int count;
                try
                {
                    count = Convert.ToInt32(ups.GetProperty("Count"));
                }
                catch
                {
                    count = 0;
                }

                // COM collections index from 1, so the loop runs from 1 through count inclusive.
                for (var idx = 1; idx <= count; idx++)
                {
                    yield return new KeyValuePair<int, object>(idx, ups.RunMethod("Item", idx));
                }
            }
            else
            {
                yield return new KeyValuePair<int, object>(-1, ups.RunMethod("Item", "WELLABEXGUID"));
            }
        }

        /// <summary>
        /// Null passes through as null. Enum targets use Enum.ToObject, so an int 2 becomes the
        /// enum member whose value is 2. When both sides are IConvertible, Convert.ChangeType
        /// applies, so a double 3.0 becomes an int 3. Anything else, including Nullable targets,
        /// which do not implement IConvertible, is returned unchanged.
        /// </summary>
        static object ConvertToSettableValue(object value, Type targetType)
        {
            if (value == null)
                return null;

            if (targetType.IsEnum)
                return Enum.ToObject(targetType, value);

            if (value is IConvertible && targetType.GetInterfaces().Contains(typeof(IConvertible)))
                return Convert.ChangeType(value, targetType);

            return value;
        }

        #endregion

        #region Update methods

        struct ValueAndIndex
        {
            public string Value;
            public int Index;
        }
        #endregion

    }
}
