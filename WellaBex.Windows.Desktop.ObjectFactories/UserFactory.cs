/*
 * Saves, inserts and loads users through the TUsers table and the User business class, passing
 * data in wrappers around CUser. Writes report failure by throwing, so callers only ever receive a
 * success result.
 */
using System;
using WellaBex.BusinessLayer;
using GCF;
using WellaBex.Tools;
using WellaBex.DataLayer;
using System.Data;
using WellaBex.CommonData.DataFactory;
using WellaBex.CommonData;

namespace WellaBex.Windows.Desktop.ObjectFactories
{
    [DefaultService(typeof(IUserFactory))]
    public class UserFactory : IUserFactory
    {
        public ValidationResult Save(IObjectWrapper<CUser> value)
        {
            TUsers table = new TUsers();
            table.CommonObject = value.CommonObject;
            // A false result from Upsert becomes an InvalidOperationException; the audit info
            // travels with the wrapper.
            if (table.Upsert(value.AuditInfo) == false)
            {
                throw new InvalidOperationException("Unable to save object");
            }
            return ValidationResult.BuildSuccess();

        }

        public IObjectWrapper<CUser> Load(Guid id)
        {
            return ToData(User.GetUser(id));

        }

        /// <summary>
        /// A missing user is not turned into null here: WrapCommon is still called, with null for
        /// both the data and the source object.
        /// </summary>
        private static IObjectWrapper<CUser> ToData(User user)
        {
            return ObjectWrapperExtensions.WrapCommon<CUser>(user == null ? null : user.ToCommonData(), user);
        }

        public IObjectWrapper<CUser> LoadByUserName(string userName)
        {
            return ToData(User.FindUser(userName));
        }

        /// <summary>
        /// Sets only Id and does not touch the database.
        /// </summary>
        public IObjectWrapper<CUser> CreateStub(Guid id)
        {
            return new CUser
            {
                Id = id
            }.WrapCommon();
        }

        public ValidationResult Insert(IObjectWrapper<CUser> value)
        {
            TUsers table = new TUsers();
            table.CommonObject = value.CommonObject;
            if (table.Insert(value.AuditInfo) == false)
            {
                throw new InvalidOperationException("Unable to insert object");
            }
            return ValidationResult.BuildSuccess();

        }

        public IObjectWrapper<CUser> LoadFromDataRecord(IDataRecord record)
        {
            // Only the password and activity fields are filled (the log-on check reads UserId,
            // Password, Profile and IsInactive), so the other user fields are not loaded from the
            // record.
            var user = User.FromDataRecord(record, UserRecordMode.PasswordAndActivity);
            return user.ToCommonData().WrapCommon(user);

        }
    }
}
