/*
 * Declares an account factory that adds deletion and loading by name, and whose CoService
 * attributes name the three generic account factory interfaces.
 */
namespace WellaBex.CommonData.DataFactory
{
    [CoService(typeof(ICommonObjectFactory<CAccount>))]
    [CoService(typeof(ILoadableCommonObjectFactory<CAccount>))]
    [CoService(typeof(IWriteableCommonObjectFactory<CAccount>))]
    public interface IAccountFactory : ICommonObjectFactory<CAccount>, ISupportsDeletions
    {
        IObjectWrapper<CAccount> LoadByName(string name);
    }
}
