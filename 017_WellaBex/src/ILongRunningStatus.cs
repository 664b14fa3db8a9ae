namespace WellaBex
{
    /// <summary>
    /// A long-running job that can tell how far it is.
    /// </summary>
    public interface ILongRunningStatus
    {
        string GetCurrentState(ref int percentCompleted);
    }
}
