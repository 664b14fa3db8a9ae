using WellaBex.BusinessLayer;
using WellaBex.CommonData;

namespace WellaBex.Integration.Outlook.OutlookSync
{
    /// <summary>
    /// Which directions of the sync run for one item type: what is imported, updated or deleted in the
    /// CRM, and what is exported, updated or deleted in Outlook.
    /// </summary>
    public class ContactManagerSyncParameters
    {
        public bool ImportNewIntoClarity { get; set; }

        public bool UpdateInClarity { get; set; }

        public bool DeleteInClarity { get; set; }

        public bool ExportNewFromClarity { get; set; }

        public bool UpdateInOutlook { get; set; }

        public bool DeleteInOutlook { get; set; }

        /// <summary>
        /// True when any direction is switched on; otherwise the item type is not synchronized.
        /// </summary>
        public bool HasValue
        {
            get { return ImportNewIntoClarity || UpdateInClarity || DeleteInClarity || ExportNewFromClarity || UpdateInOutlook || DeleteInOutlook; }
        }

        /// <summary>
        /// Switches off the CRM-side changes the user has no right to make in the item type's module:
        /// creating needs Create, updating needs Edit and deleting needs Delete.
        /// </summary>
        public void ValidateSettings(ISessionSecurityManager securityManager, ObjectTypeID objectType)
        {
            if (ImportNewIntoClarity && !securityManager.HasAccessToModule(objectType, AccessPermissionLevels.Create))
                ImportNewIntoClarity = false;
            if (UpdateInClarity && !securityManager.HasAccessToModule(objectType, AccessPermissionLevels.Edit))
                UpdateInClarity = false;
            if (DeleteInClarity && !securityManager.HasAccessToModule(objectType, AccessPermissionLevels.Delete))
                DeleteInClarity = false;
        }
    }
}
