namespace WellaBex.Services
{
    /// <summary>
    /// Messages the log service writes about its own failures.
    /// </summary>
    internal static class ErrorMessages
    {
        internal const string ErrorLoggingInformation = "Error while logging information: {0}";
        internal const string ErrorLoggingVerbose = "Error while logging verbose message: {0}";
    }
}
