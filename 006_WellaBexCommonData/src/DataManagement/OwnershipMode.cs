namespace WellaBex.CommonData.DataManagement
{
    /// <summary>
    /// Names the kind of ownership being checked on an object.
    /// </summary>
    public enum OwnershipMode
    {
        Edit,
        Delete,
        CanCreateChildObjects
    }
}
