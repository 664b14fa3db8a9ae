using System;

namespace WellaBex.BusinessLayer
{
    [Flags]
    public enum AccessPermissionLevels
    {
        None = 0,
        Visible = 1,
        Create = 4,
        Append = Create,
        Edit = 8,
        Delete = 16
    }
}
