namespace WellaBex
{
    /// <summary>
    /// An object with a display name.
    /// </summary>
    public interface IHasName
    {
        string Name { get; }
    }
}
