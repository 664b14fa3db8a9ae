namespace WellaBex.Integration.Outlook
{
    /// <summary>Outlook's task status (OlTaskStatus).</summary>
    public enum olTaskStatus
    {
        olTaskNotStarted = 0
    }
}
