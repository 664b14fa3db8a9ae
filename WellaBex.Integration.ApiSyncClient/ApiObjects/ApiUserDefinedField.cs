namespace WellaBex.Integration.ApiSyncClient.ApiObjects
{
    /// <summary>
    /// Name of one user-defined database value, by its numeric id.
    /// </summary>
    public class ApiUserDefinedField
    {
        public int UserDefinedFieldId { get; set; }
        public string Name { get; set; }
    }
}
