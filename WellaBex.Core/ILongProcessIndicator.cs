namespace WellaBex
{
    /// <summary>
    /// Shows the progress of a long operation; registered as a context parameter while a wait
    /// window is up, and may be called from any thread.
    /// </summary>
    public interface ILongProcessIndicator
    {
        void SetMarquee(string text);
        void SetPercent(int value, int maxValue, string text);
    }
}
