namespace WellaBex.CommonData.DataManagement
{
    public enum CheckCanPerformAttemptResult
    {
        NoAccessUnspecified = 0,
        /// <summary>
        /// Success is -1, so any value of zero or above means access was refused.
        /// </summary>
        CanPerformAttempt = -1,
        /// <summary>
        /// Shares the value 0 with NoAccessUnspecified, so the two cannot be told apart at runtime.
        /// </summary>
        NoAccessToFunctionality = 0, // No Rights on page.
        NoAccessToObject = 1, // Rights, but no Ownership.
        ObjectReadOnly = 2, // Rights, but can't edit *cause it's bought.
    }
}
