using System;

namespace WellaBex.BusinessLayer
{
    [Flags]
    public enum AccessPermissionLevels
    {
        None = 0,
        Visible = 1,
        // Seeing the module's data; Settings.UserHasAccessTo reads it under this name.
        Read = Visible,
        Create = 4,
        Append = Create,
        Edit = 8,
        Delete = 16,
        // The names the Application's views and forms pass: adding, duplicating and converting need Create,
        // changing an object needs Edit, and completing tasks needs seeing, editing and deleting them.
        AddNew = Create,
        OwnEditAdd = Create,
        ObjectReadWrite = Create,
        Update = Edit,
        Modify = Edit,
        ModifyOwn = Edit,
        ReadWrite = Edit,
        Workgroup = Edit,
        CanEdit = Edit,
        View_Edit_Delete = Visible | Edit | Delete,
        // Changing an object (Write), and the list of users who may see a shared object (ClearRights) as the group
        // edit reads it from SharedPermissionIds.GetIds.
        Write = Edit,
        ClearRights = Visible,
        // The rights columns the account form's sharing grid (SelectUserPermissions.AccessLevel) shows: only Read where
        // sharing is a plain check box (AdminOnly), Read and Edit with explicit shared permissions (AdminAndMe), and
        // Create and Delete as the remaining ones (Other).
        AdminOnly = Visible,
        AdminAndMe = Visible | Edit,
        Other = Create | Delete
    }
}
