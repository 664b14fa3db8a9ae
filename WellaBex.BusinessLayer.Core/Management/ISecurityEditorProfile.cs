using System;
using System.Collections.Generic;
using WellaBex.CommonData;

namespace WellaBex.BusinessLayer.Management
{
    /// <summary>
    /// Creates profile editors either from an id or from a named object.
    /// </summary>
    public interface ISecurityEditorFactory
    {
        /// <summary>
        /// Returns security editor for specified profile or null if specified profile doesn't exist
        /// </summary>
        ISecurityEditorProfile GetProfileEditor(Guid profileId);

        /// <summary>
        /// Returns security editor for specified profile
        /// </summary>
        ISecurityEditorProfile GetProfileEditor(CNamedObject profileObject);
    }

    /// <summary>
    /// Members shared by every security editor, bound to the object named by ObjectId.
    /// </summary>
    public interface ISecurityEditorBase
    {        
        /// <summary>
        /// Object of this class is used to manage a particular object, and this is its id.
        /// </summary>
        Guid ObjectId { get; }

        /// <summary>
        /// Returns security editor for specific security object (dialog in particular)
        /// </summary>        
        IElementSecurityEditor GetObjectPermissionEditor(ObjectTypeID objectType);

        /// <summary>
        /// Returns security editor for security object of action
        /// </summary>        
        IElementPermissionEditor GetActionPermissionEditor();

        /// <summary>
        /// Returns permissions supported for customization
        /// </summary>
        IEnumerable<KeyValuePair<SecurityEditorPermission, Guid>> SupportedPermissions { get; }

        /// <summary>
        /// Returns true if shared permissions are supported
        /// </summary>
        bool SharedPermissionsSupported { get; }
    }

    /// <summary>
    /// Changes to the name, description and data access are held until Update is called; without
    /// Update nothing is saved.
    /// </summary>
    public interface ISecurityEditorProfile : ISecurityEditorBase
    {
        /// <summary>
        /// Gets current description of profile
        /// </summary>        
        string ProfileDescription { get; set; }

        /// <summary>
        /// Specifies set of allowed data access.
        /// </summary>
        string DataAccess { get; set; }

        /// <summary>
        /// Profiles name.
        /// </summary>
        string ProfileName { get; set; }

        /// <summary>
        /// Specifies if profile is allowed to be customized (edited)
        /// </summary>
        bool AllowCustomizeDataAccess { get; }

        /// <summary>
        /// Saves all changes to profile
        /// </summary>
        void Update();
    }
}
