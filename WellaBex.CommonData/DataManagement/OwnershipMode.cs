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
        Assignment = CanCreateChildObjects,
        // The names the Application's forms and views pass when they ask whether the user may open or change an object.
        Standard = Edit,
        Default = Edit,
        Normal = Edit,
        Read = Edit,
        ReadWrite = Edit,
        EditChildren = Edit,
        // Whether the user owns the object (activity tabs) or is among its coordinators (contact form): both ask for
        // the right to change it.
        Owner = Edit,
        Coordinators = Edit
    }
}
