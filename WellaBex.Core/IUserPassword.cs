namespace WellaBex
{
    public interface IUserPassword
    {
        bool HasValue { get; }
        string Plain { get; }
        string Encoded { get; }
    }
}
