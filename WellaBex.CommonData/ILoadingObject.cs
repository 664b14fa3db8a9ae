namespace WellaBex.CommonData
{
    /// <summary>
    /// A record whose content may still be loading in the background.
    /// </summary>
    public interface ILoadingObject
    {
        bool IsLoading { get; }
    }
}
