/*
 * Reports a user as an activity manager only when the cache knows the user and the user's
 * auto-subscribe flag is set.
 */
using WellaBex.BusinessLayer;
using GCF;
using System;

namespace WellaBex.Windows.Desktop.ObjectFactories
{
    [DefaultService(typeof(IUserSettingsManager))]
    public class UserSettingsManager : IUserSettingsManager
    {
        public bool IsActivityManager(System.Guid userId)
        {
            UserInfo user = GlobalCache.Instance.GetUserInfo(userId);

            return user != null && user.IsAutoSubscribe;
        }
    }
}
