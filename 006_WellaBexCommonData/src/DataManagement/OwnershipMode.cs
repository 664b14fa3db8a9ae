namespace WellaBex.CommonData.DataManagement
{
    /// <summary>
    /// Names the kind of ownership being checked on an object.
    /// </summary>
    public enum OwnershipMode
    {
        Edit,
        Own = Edit,
        SameUser = Edit,
        None = Edit,
        // Write ownership (the right to change the object), as Settings.OkToDelete reads it.
        Write = Edit,
        Delete,
        Shared = Delete,
        CanCreateChildObjects,
        Modify = CanCreateChildObjects,
        Assignment = CanCreateChildObjects
    }
}
