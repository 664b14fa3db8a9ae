namespace WellaBex.CommonData.DataManagement
{
    /// <summary>
    /// Names the kind of ownership being checked on an object.
    /// </summary>
    public enum OwnershipMode
    {
        Edit,
        Own = Edit,
        None = Edit,
        Delete,
        Shared = Delete,
        CanCreateChildObjects,
        Modify = CanCreateChildObjects,
        Assignment = CanCreateChildObjects
    }
}
