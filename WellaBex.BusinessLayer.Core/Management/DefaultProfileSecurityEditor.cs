using System;
using System.Linq;
using WellaBex.CommonData;
using WellaBex.CommonData.DataFactory;
using WellaBex.Services;
using WellaBex.BusinessLayer.Services;

namespace WellaBex.BusinessLayer.Management
{
    /// <summary>
    /// Security editor for a default permission profile, restricting access to operations
    /// which do not violate the constraints imposed by the default profile (for example:
    /// modifying permission within the default profile or altering the access table of the default
    /// profile)
    /// </summary>
    internal class DefaultProfileSecurityEditor : DefaultSecurityEditorBase, ISecurityEditorProfile
    {
        //A wrapped profile object, able to persist the changes
        private IObjectWrapper<CNamedObject> profileObjectUpdateable;
        private readonly INamedObjectFactory profileFactory;
        private CNamedObject profileObj;
        private readonly IFieldValueConverterService fieldConverter;

        /// <summary>
        /// Initializes security editor
        /// </summary>
        /// <param name="parentId">Profile id</param>
        public override void Init(Guid parentId)
        {
            base.Init(parentId);
            // base.Init runs first so ObjectId is set before AllowCustomizeDataAccess is read; the
            // profile is then loaded and unwrapped from the same wrapper.
            profileObjectUpdateable = profileFactory.Load(parentId); //Load the profile object
            profileObj = profileObjectUpdateable.Unwrap();
        }

        /// <summary>
        /// Initializes the security editor
        /// </summary>
        /// <param name="profileObject">Profile object</param>
        public void Init(CNamedObject profileObject)
        {
            // The caller's object replaces the one just unwrapped, so edits made through this
            // editor go to the caller's instance, while Update still saves the loaded wrapper.
            Init(profileObject.Id); //Initialize for the profile id
            profileObj = profileObject; //Keep the reference
        }
        /// <summary>
        /// Creates a new instance of the Default profile security editor
        /// 
        /// </summary>
        public DefaultProfileSecurityEditor(DatabaseSettingsManager dbSettingsManager, INamedObjectFactory profileFactory, IFieldValueConverterService fieldValueConverter) : base(dbSettingsManager)
        {
            this.profileFactory = profileFactory;
            this.fieldConverter = fieldValueConverter;
        }

        /// <summary>
        /// gets or sets the profile description
        /// </summary>
        public string ProfileDescription
        {
            get
            {
                return profileObj != null ? profileObj.Description : null;
            }
            set
            {
                profileObj.Description = value;
            }
        }

        /// <summary>
        /// Converts the Profile Object into an internal data structure
        /// </summary>
        /// <returns></returns>
        private AccessProfileXmlData AccessProfileData()
        {
            // Every call parses the XML again, so each caller gets a fresh copy; changes only take
            // effect once they are written back through ToXml.
            return fieldConverter.FromXml<AccessProfileXmlData>(profileObj.XmlData);
        }

        /// <summary>
        /// Gets or sets the data access string
        /// </summary>
        public string DataAccess
        {
            get
            {
                return profileObj != null ? this.AccessProfileData().DataAccess : null;
            }
            set
            {
                // Default profiles may not change their data access, and a missing profile is
                // rejected the same way rather than with a null reference.
                if (profileObj == null || !AllowCustomizeDataAccess) throw new UnauthorizedAccessException();
                var data = AccessProfileData();
                data.DataAccess = value;
                // The edited structure is serialized back in full, so any other field in the XML
                // is kept as it was parsed.
                profileObj.XmlData = fieldConverter.ToXml(data);
            }
        }

        /// <summary>
        /// Gets or sets ths profile object name
        /// </summary>
        public string ProfileName
        {
            get
            {
                return profileObj != null ? profileObj.Name : null;
            }
            set
            {
                // Renaming follows the same rule as data access: default profiles and a missing
                // profile are refused.
                if (profileObj == null || !AllowCustomizeDataAccess) throw new UnauthorizedAccessException();
                profileObj.Name = value;
            }
        }


        /// <summary>
        /// Returns true if the this profile accepts modification of the data access
        /// members
        /// </summary>
        public bool AllowCustomizeDataAccess
        {
            get
            {
                // A profile is customizable only when its id is not among the default profile ids.
                return
                    //All the default profiles do not allow data access arrangements
                    !ObjectPermissions.GetDefaultProfileIds().Any(a => a.Id == ObjectId);
            }
        }

        /// <summary>
        /// Stores the changes into the database
        /// </summary>
        public void Update()
        {
            // Nothing is saved until Init has loaded a wrapper; calling Update before Init does
            // nothing.
            if (profileObjectUpdateable != null)
            {
                profileFactory.Save(profileObjectUpdateable);
            }

        }
    }
}
