using System;
using System.Collections.Generic;
using WellaBex.Integration.Outlook.OutlookSync.DataContracts;
using System.Reflection;
using System.Runtime.InteropServices;
using GCF;

namespace WellaBex.Integration.Outlook
{
    /// <summary>
    /// Since it's tedious and error prone to work with COM objects using C# reflection API,
    /// we create a wrapper around MapiFolder and do all our operations using it.
    /// </summary>
    internal sealed class MapiFolderHolder : IDisposable
    {
        object mapiFolder;
        object mapiItems;
        MapiFolderProperties props;
        static MapiFolderStorage mapiFolders;

        /// <summary>
        /// Initialize with for any Mapi type object that has a Parent property.
        /// Typically it is called with MapiItem; its Parent folder is wrapped.
        /// </summary>
        /// <param name="comItem">MapiItem, MapiDocument, etc</param>
        public static MapiFolderHolder FromItem(object comItem)
        {
            var folder = ComHelper.GetProperty(comItem, "Parent");
            return new MapiFolderHolder(folder);
        }

        public MapiFolderHolder(object comFolder)
        {
            if (comFolder == null) {
                throw new ArgumentNullException("comItem");
            }

            mapiFolder = comFolder;
        }

        /// <summary>
        /// This function will find the user property if it exists, or add the property if not there (or recreate property if it had invalid value)
        /// </summary>
        public KeyValuePair<object, bool> EnsurePropertyWithValue(object ups, object existingProperty, string propName, string propValue, bool trackChange)
        {
            // The bool returned with the property is true when the value was written or changed;
            // with trackChange false it is always true.
            bool newValue;

            if (existingProperty != null) {
                if (trackChange) {
                    newValue = ComHelper.SetPropertyIfDifferent(existingProperty, "Value", propValue);
                }
                else {
                    ComHelper.SetProperty(existingProperty, "Value", propValue);
                    newValue = true;
                }
                // Reading back confirms the write. A mismatch deletes the property and falls
                // through, so it is added again below.
                if ((string)ComHelper.GetProperty(existingProperty, "Value") != propValue) {
                    // somehow the property didn't set; maybe someone added a property with the same name in a different (wrong) format
                    // just delete it and read it again
                    ComHelper.RunMethod(existingProperty, "Delete");
                }
                else {
                    return new KeyValuePair<object, bool>(existingProperty, newValue);
                }
            }

            // The cached per-folder flag is passed by ref so the add call can change it when the
            // folder refuses custom fields, and AfterOperation then stores the outcome.
            bool canHaveUserDefinedFields = BeforeOperation();
            bool isNew;
            var mp = ComHelper.AddUserPropertyEx(ups, propName, ref canHaveUserDefinedFields, out isNew);
            AfterOperation(canHaveUserDefinedFields);
            if (mp != null) {
                // A new property, or one with tracking off, is always written; an existing tracked
                // one counts as new only when its value actually changed.
                if (isNew || !trackChange) {
                    ComHelper.SetProperty(mp, "Value", propValue);
                }
                else if (ComHelper.SetPropertyIfDifferent(mp, "Value", propValue)) {
                    isNew = true;
                }
            }
            // mp may be null when the add failed; the caller gets null with isNew as returned by
            // the add call.
            return new KeyValuePair<object,bool>(mp, isNew);
        }

        public void Restrict(RequestObjectInfoRestrictions restrict)
        {
            // there was a Calendar item that had Start:{0000/00/00, 00:34:45} for unknown reason
            // I don't know how did it get there; I don't see a way these fields can be modified in
            // Outlook using GUI, at least without developer tools
            // moreover, the recurring items need to be sorted by the start field, so
            // sort the items by that field first, and then restrict
            // the sorting was also observed to improve the performance
            var items = MapiItems;
            // Sorting by Start must come before enabling IncludeRecurrences and before Restrict,
            // as the comment above explains for recurring items.
            ComHelper.RunMethod(items, "Sort", "[Start]", Missing.Value);
            ComHelper.SetProperty(items, "IncludeRecurrences", true);
            // Missing bounds default to a 60-day window around now, e.g. 30 days before and 30
            // days after today, converted to local time for the filter.
            var startDate = restrict.DateMinUtc ?? DateTime.UtcNow.AddDays(-30d);
            var startDateLoc = startDate.ToLocalTime();
            var endDate = (restrict.DateMaxUtc ?? DateTime.UtcNow.AddDays(30d)).ToLocalTime();
            // The "d" format keeps only the date, so the start bound is a whole day in the current
            // culture's short date form; the "g" format keeps the end bound's time as well.
            var filter = string.Format("([Start] >= '{0:d}' AND [Start] <= '{1:g}')", startDateLoc, endDate);
            LogService.LogInformation("Applying filter on Calendar items: {0}", filter);
            // The setter releases the sorted collection before keeping the restricted one, so only
            // the restricted collection stays referenced.
            MapiItems = ComHelper.RunMethod(items, "Restrict", filter);
        }

        /// <summary>
        /// Gets the items collection of the folder.
        /// </summary>
        public object MapiItems
        {
            get {
                if (mapiItems == null) {
                    mapiItems = ComHelper.GetProperty(mapiFolder, "Items");
                }
                return mapiItems;
            }
            // Replacing the collection releases the old COM object; callers must not keep using a
            // collection read from here before the replacement.
            set {
                if (mapiItems != null) {
                    Marshal.ReleaseComObject(mapiItems);
                }
                mapiItems = value;
            }
        }

        /// <summary>
        /// Returns string such as "\\Personal Folders\Inbox\Folder1"
        /// </summary>
        public string FolderPath {
            get {
                return (string)ComHelper.GetProperty(mapiFolder, "FolderPath");
            }
        }

        /// <summary>
        /// props is a struct, so an empty EntryId marks it as not loaded yet. A folder without an
        /// EntryID is cached as "Unknown" and never looked up in storage.
        /// </summary>
        MapiFolderProperties EnsureProperties()
        {
            if (string.IsNullOrEmpty(props.EntryId)) {
                string mapiEntryId = ComHelper.GetProperty(mapiFolder, "EntryID") as string;
                if (!string.IsNullOrEmpty(mapiEntryId)) {
                    props = GetMapiFolderProperties(mapiEntryId);
                }
                else {
                    props = new MapiFolderProperties();
                    props.EntryId = "Unknown";
                }
            }
            return props;
        }

        bool BeforeOperation()
        {
            // check cached properties to see whether we can call adding user properties to this folder
            var pp = EnsureProperties();
            // A folder with no recorded flag is assumed to allow custom fields until an add says
            // otherwise.
            return pp.CanHaveUserDefinedFields.GetValueOrDefault(true);
        }
        void AfterOperation(bool canHaveUserDefinedFields)
        {
            // check that the property is cached; save the value if it has changed

            var pp = EnsureProperties();

            // Saves when the flag was never recorded or has changed; otherwise the disk is left
            // alone.
            if (pp.CanHaveUserDefinedFields == null || canHaveUserDefinedFields != pp.CanHaveUserDefinedFields.Value) {
                pp.CanHaveUserDefinedFields = canHaveUserDefinedFields;
                UpdateMapiFolderProperties(pp);
            }
        }

        /// <summary>
        /// Adds a named user property of type olText to contact.
        /// </summary>
        /// <remarks>Use this method for better performance when there multiple properties to add</remarks>
        /// <param name="propName">the name of the field</param>
        public object AddUserProperty(object ups, string propName)
        {
            var canHaveUserDefinedFields = BeforeOperation();
            var res = ComHelper.AddUserProperty2(ups, propName, ref canHaveUserDefinedFields);
            AfterOperation(canHaveUserDefinedFields);
            return res;
        }
        /// <summary>
        /// Adds a named user property of type olText to contact.
        /// </summary>
        /// <remarks>Use this method for better performance when there multiple properties to add</remarks>
        /// <param name="propName">the name of the field</param>
        /// <param name="propValue">the value of the field</param>
        public void AddUserProperty(object ups, string propName, string propValue)
        {
            var canHaveUserDefinedFields = BeforeOperation();
            ComHelper.AddUserProperty(ups, propName, propValue, ref canHaveUserDefinedFields);
            AfterOperation(canHaveUserDefinedFields);
        }

        #region MapiFolderProperties

        /// <summary>
        /// Loaded once for the whole process and shared by every holder. Any load failure, or a
        /// null result, starts from an empty store.
        /// </summary>
        static MapiFolderStorage MapiFolders {
            get {
                if (mapiFolders == null) {
                    try {
                        mapiFolders = MapiFolderStorage.Load();
                    }
                    catch {
                    }
                    if (mapiFolders == null) {
                        mapiFolders = new MapiFolderStorage();
                    }
                }
                return mapiFolders;
            }
        }

        static MapiFolderProperties GetMapiFolderProperties(string entryId)
        {
            return MapiFolders.GetProperties(entryId);
        }

        static void UpdateMapiFolderProperties(MapiFolderProperties value)
        {
            // Writes the file only when Update reports a different value, so repeating the same
            // flag causes no disk write.
            if (MapiFolders.Update(value)) {
                MapiFolders.Save();
            }
        }

        #endregion

        /// <summary>
        /// Releases Com Object.
        /// </summary>
        public void Dispose()
        {
            // The folder passed to the constructor is released here, so the caller hands over
            // ownership and must not use it after Dispose.
            Marshal.ReleaseComObject(mapiFolder);
            if (mapiItems != null) {
                Marshal.ReleaseComObject(mapiItems);
            }
        }
    }
}
