using System;
using System.Collections.Generic;
using System.Linq;
using System.Xml.Serialization;
using System.IO;

namespace WellaBex.Integration.Outlook
{
    /// <summary>
    /// Stores information about Outlook MAPI fields (those are not the same fields as
    /// marked with EntryID attribute on Proxy objects).
    /// Those properties cannot be reliably stored in MAPI fields themselves (UserProperties), at least not in all folders.
    /// Users can delete some folders and create new ones, we have to support those scenarios.
    /// It's easier to store unique properties of a folder, in our case we need whether user folders are available.
    /// More info can be found in http://support.microsoft.com/kb/291779
    /// </summary>
    public struct MapiFolderProperties
    {
        /// <summary>
        /// EntryID field that uniquely identifies this folder
        /// </summary>
        public string EntryId { get; set; }
        /// <summary>
        /// Null means not yet known; it is kept apart from false.
        /// </summary>
        public bool? CanHaveUserDefinedFields { get; set; }
        public DateTime? LastUpdatedUtc { get; set; }

        /// <summary>
        /// Two values match only when both are null, or both are set and equal; LastUpdatedUtc is
        /// ignored.
        /// </summary>
        public bool SameValuesAs(MapiFolderProperties other)
        {
            // do not compare dates
            return CanHaveUserDefinedFields.GetValueOrDefault() == other.CanHaveUserDefinedFields.GetValueOrDefault()
                && CanHaveUserDefinedFields.HasValue == other.CanHaveUserDefinedFields.HasValue;
        }
    }

    /// <summary>
    /// Stores specific properties of outlook folders; persists them between applications
    /// in an XML file in the shared settings folder.
    /// </summary>
    public class MapiFolderStorage
    {
        /// <summary>
        /// Keyed by EntryId; every access goes through dictLock.
        /// </summary>
        Dictionary<string, MapiFolderProperties> folders = new Dictionary<string,MapiFolderProperties>();
        object dictLock = new object();

        /// <summary>
        /// Gets MAPI folder properties
        /// </summary>
        /// <param name="entryId">EntryId of the folder to query</param>
        public MapiFolderProperties GetProperties(string entryId)
        {
            // An unknown folder gets fresh properties with only EntryId set, so its flag is null.
            lock (dictLock) {
                if (folders.ContainsKey(entryId)) {
                    return folders[entryId];
                }
                else {
                    return new MapiFolderProperties() {
                        EntryId = entryId
                    };
                }
            }
        }

        /// <summary>
        /// Updates the value, assigning LastUpdatedUtc = UtcNow. Returns true if the new stored value was different from the current one.
        /// </summary>
        public bool Update(MapiFolderProperties value)
        {
            if (string.IsNullOrEmpty(value.EntryId)) {
                throw new ArgumentNullException("value.EntryID");
            }

            bool areTheSame;
            lock (dictLock) {
                if (folders.ContainsKey(value.EntryId)) {
                    areTheSame = folders[value.EntryId].SameValuesAs(value);
                }
                else {
                    areTheSame = false;
                }
                // The timestamp is set even when nothing changed, so the stored entry is always
                // replaced.
                value.LastUpdatedUtc = DateTime.UtcNow;
                folders[value.EntryId] = value;
                // we do not persist the value of LastUpdatedUtc field, do not add it in SameValuesAs call above
            }

            // A first entry for a folder always counts as a change, so the caller saves it.
            return areTheSame == false;
        }

        /// <summary>
        /// This property is the form the XML serializer reads and writes. The setter clears
        /// everything, and a later duplicate EntryId replaces the earlier one.
        /// </summary>
        public MapiFolderProperties[] Folders {
            get {
                lock (dictLock) {
                    return folders.Values.ToArray();
                }
            }
            set {
                lock (dictLock) {
                    folders.Clear();
                    if (value != null) {
                        foreach (var fp in value) {
                            folders[fp.EntryId] = fp;
                        }
                    }
                }
            }
        }

        static XmlSerializerWorker<MapiFolderStorage> serWorker = new XmlSerializerWorker<MapiFolderStorage>();

        static string GetPath()
        {
            return Path.Combine(SendEmailSettings.GetPathToSharedSettingsFolder(), "MapiFolderStorage.xml");
        }
        /// <summary>
        /// Loads folder persistent data from the disk
        /// </summary>
        public static MapiFolderStorage Load()
        {
            // The file sits in the shared settings folder, so every application using that folder
            // shares the same flags.
            return serWorker.Read(GetPath());
        }
        /// <summary>
        /// Saves the folder persistent data to the disk
        /// </summary>
        public void Save()
        {
            serWorker.Save(this, GetPath());
        }
    }
}
