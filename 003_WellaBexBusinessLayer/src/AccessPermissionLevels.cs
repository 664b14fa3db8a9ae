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
        Delete = 16
    }
}
