/*
 * Declares the user factory contract, combining the shared CUser loading, data-record and
 * writeable factory contracts, and adds lookup of one user by user name.
 */
using WellaBex.CommonData.DataFactory;
using WellaBex.CommonData.DataManagement;

namespace WellaBex.CommonData.DataFactory
{
    public interface IUserFactory : ICommonObjectFactory<CUser>, ILoadableCommonObjectFactory<CUser>, IDataRecordObjectFactory<CUser>, IWriteableCommonObjectFactory<CUser>
    {
        #region Data Manipulation Methods
        /// <summary>
        /// Returns the wrapper type that Save and Insert accept.
        /// </summary>
        IObjectWrapper<CUser> LoadByUserName(string name);
        #endregion 
    }
}
