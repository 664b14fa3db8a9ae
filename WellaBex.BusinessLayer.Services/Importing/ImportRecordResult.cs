/*
 * Gives the outcome of importing one record: Skipped is -1, Imported 0 and Error 1.
 */
namespace WellaBex.BusinessLayer.Services.Importing
{
    public enum ImportRecordResult
    {
        Imported = 0,
        Skipped = -1,
        Error = 1,
    }
}
