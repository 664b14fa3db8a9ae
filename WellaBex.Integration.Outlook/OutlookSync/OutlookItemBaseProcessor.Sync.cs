namespace WellaBex.Integration.Outlook.OutlookSync
{
    using System;
    using System.Collections.Generic;
    using System.Linq;
    using System.Reflection;
    using WellaBex;
    using static WellaBex.GCF;
    using WellaBex.Integration.Outlook.OutlookSync.DataContracts;

    /// <summary>
    /// Moving an item between Outlook and its sync record: Import reads an Outlook item into the record,
    /// Export writes a record into an Outlook item. The fields are the record's [EssentialField] properties,
    /// read and written under the same names on the Outlook item; an item that is not public (see
    /// OutlookWorker.IsSensitivityOk) moves only the fields of its validation level.
    /// </summary>
    public abstract partial class OutlookItemBaseProcessor
    {
        /// <summary>
        /// Fills info from the Outlook item. The item's WELLABEXGUID user property is its sync id; an item
        /// without one (or with an id already seen in this pass) gets a new id, written to the item and saved,
        /// but only when allowCreateNewObject. Returns false when the item is not taken.
        /// </summary>
        public static bool Import<T, X>(T info, ISendMailStrategy strategy, object comObject, string[] userProperties, IList<Guid> ensureUniqueID, bool allowCreateNewObject, ItemValidateResult level)
            where T : OutlookItemBaseProcessor
        {
            if (level == ItemValidateResult.MustSkip)
            {
                return false;
            }
            Guid? id = null;
            var found = new List<UserDefinedProperty>();
            var ups = comObject.GetProperty("UserProperties");
            try
            {
                foreach (var kv in EnumerateUserProperties(ups, HandleUserProperties() || (userProperties != null && userProperties.Length > 0)))
                {
                    var up = kv.Value;
                    if (up == null)
                    {
                        continue;
                    }
                    string name = kv.Key < 0 ? OutlookWorker.CLARITY_OUTLOOK_PROPID : Convert.ToString(up.GetProperty("Name"));
                    if (string.Equals(name, OutlookWorker.CLARITY_OUTLOOK_PROPID, StringComparison.OrdinalIgnoreCase))
                    {
                        Guid g;
                        if (Guid.TryParse(Convert.ToString(up.GetProperty("Value")), out g) && g != Guid.Empty)
                        {
                            id = g;
                        }
                    }
                    else if (userProperties != null && userProperties.Contains(name, StringComparer.OrdinalIgnoreCase))
                    {
                        found.Add(new UserDefinedProperty { Name = name });
                    }
                    ComHelper.Release(up);
                }

                bool isNew = false;
                if (id == null || (ensureUniqueID != null && ensureUniqueID.Contains(id.Value)))
                {
                    if (!allowCreateNewObject)
                    {
                        return false;
                    }
                    id = Guid.NewGuid();
                    isNew = true;
                    bool addToFolder = true;
                    ComHelper.AddUserProperty(ups, OutlookWorker.CLARITY_OUTLOOK_PROPID, id.Value.ToString("n"), ref addToFolder);
                    strategy.Save(comObject);
                }
                if (ensureUniqueID != null)
                {
                    ensureUniqueID.Add(id.Value);
                }
                info.Id = id.Value;
                info.IsNew = isNew;
            }
            finally
            {
                ComHelper.Release(ups);
            }

            info.EntryID = (string)ComHelper.GetProperty(comObject, "EntryID", true);
            info.StoreID = GetStoreID(comObject);
            info.LastUpdated = GetTimestamp(comObject) ?? DateTime.Now;
            info.UserProperties = found.Count > 0 ? found.ToArray() : null;

            var mapping = GetMappingByType(typeof(T), typeof(T));
            foreach (var kvp in mapping.GetByLevel(level))
            {
                if (!kvp.Value.CanWrite)
                {
                    continue;
                }
                object comValue = ComHelper.GetProperty(comObject, kvp.Key.Name, true);
                object value;
                if (FromComValue(comValue, kvp.Value.PropertyType, out value))
                {
                    kvp.Value.SetValue(info, value, null);
                }
            }
            if (level == ItemValidateResult.CanImportAll)
            {
                info.ReadNonEssentialFields(comObject);
                var withRecipients = info as IHasRecipients;
                if (withRecipients != null)
                {
                    withRecipients.Recipients = OutlookWorker.CollectRecipients(comObject, false).ToArray();
                }
            }
            return true;
        }

        /// <summary>
        /// Writes info into the Outlook item and saves it when a field changed or the item is new (insertInserted).
        /// A private item takes only the fields of level ifPrivate, none for MustSkip. A failed save gives
        /// NotSaved; after a save the record gets the item's EntryID and modification time.
        /// </summary>
        public static ExportResult Export<C, T, TX>(T info, IOutlookSyncContext syncContext, ISendMailStrategy strategy, object comObject, XmlDataManager<C> mgr, SendEmailSettings settings, bool insertInserted, ItemValidateResult ifPrivate)
            where C : OutlookItemBase
            where T : OutlookItemBaseProcessor
        {
            var level = OutlookWorker.IsSensitivityOk(comObject) ? ItemValidateResult.CanImportAll : ifPrivate;
            if (level == ItemValidateResult.MustSkip)
            {
                return ExportResult.NoChange;
            }
            bool changed = false;
            var mapping = GetMappingByType(typeof(T), typeof(T));
            foreach (var kvp in mapping.GetByLevel(level))
            {
                object comValue;
                if (ToComValue(kvp.Value.GetValue(info, null), out comValue) && ComHelper.SetPropertyIfDifferent(comObject, kvp.Key.Name, comValue))
                {
                    changed = true;
                }
            }
            if (level == ItemValidateResult.CanImportAll && info.UpdateNonEssentialFields(comObject))
            {
                changed = true;
            }
            if (!changed && !insertInserted)
            {
                return ExportResult.NoChange;
            }
            try
            {
                strategy.Save(comObject);
            }
            catch (Exception ex)
            {
                LogService.Log(ex, "Saving {0} to Outlook", info);
                return ExportResult.NotSaved;
            }
            info.EntryID = (string)ComHelper.GetProperty(comObject, "EntryID", true) ?? info.EntryID;
            info.StoreID = GetStoreID(comObject) ?? info.StoreID;
            info.LastUpdated = GetTimestamp(comObject) ?? DateTime.Now;
            if (mgr != null)
            {
                mgr.Save((C)info.BaseItem);
            }
            return ExportResult.ChangedAndSaved;
        }

        /// <summary>The store of the item: its own StoreID where it has one, else its folder's.</summary>
        static string GetStoreID(object comObject)
        {
            var storeId = ComHelper.GetProperty(comObject, "StoreID", true) as string;
            if (string.IsNullOrEmpty(storeId))
            {
                var parent = ComHelper.GetProperty(comObject, "Parent", true);
                if (parent != null)
                {
                    storeId = ComHelper.GetProperty(parent, "StoreID", true) as string;
                    ComHelper.Release(parent);
                }
            }
            return storeId;
        }

        /// <summary>
        /// An Outlook value as the record's property type. An Outlook date outside 1800-3000 (Outlook's "none") is
        /// a set, empty NullableDate. False when nothing is to be set.
        /// </summary>
        static bool FromComValue(object comValue, Type targetType, out object value)
        {
            value = null;
            if (targetType == typeof(NullableDate))
            {
                if (!(comValue is DateTime))
                {
                    return false;
                }
                var dt = (DateTime)comValue;
                value = IsNullDate(dt) || dt == OutlookDateForNull
                    ? new NullableDate { Set = true, DateTime = null }
                    : new NullableDate { Set = true, DateTime = dt, Utc = dt.ToUniversalTime() };
                return true;
            }
            var underlying = Nullable.GetUnderlyingType(targetType);
            if (comValue == null)
            {
                // A missing value leaves a non-nullable field as it is.
                return underlying != null || !targetType.IsValueType;
            }
            if (targetType == typeof(string))
            {
                value = Convert.ToString(comValue);
                return true;
            }
            value = ConvertToSettableValue(comValue, underlying ?? targetType);
            return true;
        }

        /// <summary>
        /// A record value as Outlook takes it: enums as numbers, an unset NullableDate or a null value of a
        /// nullable field is not written, a set but empty NullableDate is Outlook's empty date.
        /// </summary>
        static bool ToComValue(object value, out object comValue)
        {
            comValue = value;
            if (value is NullableDate)
            {
                var nd = (NullableDate)value;
                if (!nd.Set)
                {
                    return false;
                }
                comValue = nd.DateTime ?? (nd.Utc.HasValue ? nd.Utc.Value.ToLocalTime() : OutlookDateForNull);
                return true;
            }
            if (value == null)
            {
                return false;
            }
            if (value is Enum)
            {
                comValue = Convert.ToInt32(value);
            }
            return true;
        }
    }
}
