namespace WellaBex.Integration.ApiSyncClient.ApiObjects
{
    /// <summary>
    /// A note of a contact.
    /// </summary>
    public class ApiNote
    {
        public string Note { get; set; }
    }
}
