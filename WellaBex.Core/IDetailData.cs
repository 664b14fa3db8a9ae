namespace WellaBex
{
    /// <summary>
    /// A custom field value that may still be loading in the background.
    /// </summary>
    public interface IDetailData
    {
        bool IsLoading { get; }
    }
}
