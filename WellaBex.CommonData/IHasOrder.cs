namespace WellaBex.CommonData
{
    /// <summary>
    /// An item with a position in its list.
    /// </summary>
    public interface IHasOrder
    {
        int Order { get; }
    }
}
