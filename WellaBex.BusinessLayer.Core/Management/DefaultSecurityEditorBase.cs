/*
 * Backs a security editor for one object. Init loads the object's action permissions and decides
 * whether permissions default to enabled. GetObjectPermissionEditor then hands out one cached
 * DefaultSecurityEditor per object type, built from that state. The constructor reads the
 * shared-permission mode once from database settings, and a fixed map of six editor permissions to
 * permission ids is built once for all instances. Init must run before either editor getter is
 * used, since both depend on the id and default it sets.
 */
using System;
using System.Collections.Generic;
using WellaBex.BusinessLayer.Services;
using WellaBex.CommonData;

namespace WellaBex.BusinessLayer.Management
{
    /// <summary>
    /// Represents backend implementation of a "security editor" for a specific object to edit its security.
    /// </summary>
    internal class DefaultSecurityEditorBase : ISecurityEditorBase
    {
        private readonly RequireExplicitSharedPermissionMode requireExplicitSharedPermissions;
        private Guid parentId;
        private IElementPermissionEditor actionsEditor;

        public Guid ObjectId
        {
            get { return parentId; }
        }

        private bool permissionsEnabledByDefault;

        public virtual void Init(Guid parentId)
        {
            this.parentId = parentId;
            this.permissionsEnabledByDefault = false;
            // Settings are first read with permissions disabled by default. If that gives no
            // permissions at all, they are read again with permissions enabled by default, and
            // that flag passes to each per-type editor.
            var actionPerms = ObjectPermissions.ReadAccessSettings(parentId, permissionsEnabledByDefault);
            if (!actionPerms.HasAnyPermissions)
            {
                this.permissionsEnabledByDefault = true;
                actionPerms = ObjectPermissions.ReadAccessSettings(parentId, permissionsEnabledByDefault);
            }

            actionsEditor = new DefaultActionPermissionEditor(actionPerms);
        }

        private readonly Dictionary<ObjectTypeID, DefaultSecurityEditor> secEditors = new Dictionary<ObjectTypeID, DefaultSecurityEditor>();

        public DefaultSecurityEditorBase(DatabaseSettingsManager dbSettingsManager)
        {
            requireExplicitSharedPermissions = dbSettingsManager.RequireExplicitSharedPermissions();
        }

        public IElementSecurityEditor GetObjectPermissionEditor(ObjectTypeID objectType)
        {
            // Editors are created on first request and cached, keeping the object id and default
            // flag current at that moment.
            if (!secEditors.ContainsKey(objectType))
                secEditors[objectType] = new DefaultSecurityEditor(parentId, objectType, permissionsEnabledByDefault, requireExplicitSharedPermissions, allPermissions);

            return secEditors[objectType];
        }

        private static readonly Dictionary<SecurityEditorPermission, Guid> allPermissions;

        static DefaultSecurityEditorBase()
        {
            allPermissions = new Dictionary<SecurityEditorPermission, Guid>();
            allPermissions.Add(SecurityEditorPermission.Visible, ObjectPermissions.PERMISSION_MODULE_VISIBLE);
            allPermissions.Add(SecurityEditorPermission.Create, ObjectPermissions.PERMISSION_MODULE_DATA_CREATE);
            allPermissions.Add(SecurityEditorPermission.EditOwn, ObjectPermissions.PERMISSION_MODULE_DATA_EDIT_OWN);
            allPermissions.Add(SecurityEditorPermission.DeleteOwn, ObjectPermissions.PERMISSION_MODULE_DATA_DELETE_OWN);
            allPermissions.Add(SecurityEditorPermission.EditShared, ObjectPermissions.PERMISSION_MODULE_DATA_EDIT_SHARED);
            allPermissions.Add(SecurityEditorPermission.DeleteShared, ObjectPermissions.PERMISSION_MODULE_DATA_DELETE_SHARED);
        }

        public IEnumerable<KeyValuePair<SecurityEditorPermission, Guid>> SupportedPermissions
        {
            get
            {
                foreach (var keyPair in allPermissions)
                    yield return keyPair;
            }
        }

        public RequireExplicitSharedPermissionMode RequireExplicitSharedPermissions
        {
            get { return requireExplicitSharedPermissions; }
        }

        public bool SharedPermissionsSupported
        {
            get
            {
                // Only the Unknown mode marks shared permissions as unsupported.
                return requireExplicitSharedPermissions != RequireExplicitSharedPermissionMode.Unknown;
            }
        }

        public IElementPermissionEditor GetActionPermissionEditor()
        {
            // Null until Init has been called.
            return actionsEditor;
        }
    }
}
