namespace WellaBex.DataLayer
{
    public interface IDbEngineInfo
    {
        DbEngineInfo DbEngineInfo { get; }
    }
}
