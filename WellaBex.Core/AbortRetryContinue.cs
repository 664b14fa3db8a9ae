namespace WellaBex
{
    /// <summary>
    /// Answer to an error offered as abort, retry or continue.
    /// </summary>
    public enum AbortRetryContinue
    {
        Abort,
        Retry,
        Continue
    }
}
