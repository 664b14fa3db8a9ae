namespace WellaBex.CommonData.DataManagement
{
    public enum CheckCanPerformAttemptResult
    {
        Unknown = 0,
        /// <summary>
        /// Success is -1, so any value of zero or above means access was refused.
        /// </summary>
        Success = -1,
        /// <summary>
        /// Shares the value 0 with Unknown, so the two cannot be told apart at runtime.
        /// </summary>
        FailedNoAccessToOperation = 0, // No Rights on page.
        NoAccess = 1, // Rights, but no Ownership.
        ObjectReadOnly = 2, // Rights, but can't edit *cause it's bought.
    }
}
