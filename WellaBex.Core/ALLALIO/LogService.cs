namespace ALLALIO
{
    /// <summary>
    /// The log under its older framework name (ALLALIO.LogService); the same static members as
    /// GCF.LogService.
    /// </summary>
    public class LogService : global::GCF.LogService
    {
        protected LogService()
        {
        }
    }
}
