using System;

namespace WellaBex.BusinessLayer
{
    /// <summary>
    /// Contract only; the user is identified by id, so a caller needs no loaded user object to ask
    /// this.
    /// </summary>
    public interface IUserSettingsManager
    {
        /// <summary>
        /// Checks whether the user is an activity manager
        /// </summary>
        bool IsActivityManager(Guid userId);
    }
}
