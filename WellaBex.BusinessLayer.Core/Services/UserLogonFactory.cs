/*
 * Logs a user in. A caller gets parameters from CreateLogonParameters, fills them with
 * SetCredentials, and passes them to PerformLogin. PerformLogin loads the user by name, then
 * requires the stored password to equal EncodedPassword by ordinal string comparison and the
 * account to pass AssertIsActive.
 */
using System;
using WellaBex.CommonData;
using WellaBex.CommonData.DataFactory;

namespace WellaBex.BusinessLayer.Services
{
    [DefaultService(typeof(IUserLogonFactory))]
    public class UserLogonFactory : IUserLogonFactory
    {
        private readonly IUserFactory _userFactory;

        public UserLogonFactory(IUserFactory userFactory)
        {
            _userFactory = userFactory;
        }
        public IUserLogonParameters CreateLogonParameters()
        {
            return new UserLogonParameters();
        }

        /// <summary>
        /// Returns null for a wrong password or an inactive user, and returns whatever the load
        /// gave, which may be null, when no user is found for the name.
        /// </summary>
        public CUser PerformLogin(IUserLogonParameters loginParameters)
        {
            CUser user;

            user = _userFactory.LoadByUserName(loginParameters.UserName).Unwrap();
            if (user != null)
            {
                if (user.Password != loginParameters.EncodedPassword)
                    return null;

                if (user.AssertIsActive() == false)
                    return null;
            }

            return user;
        }

    }
    class UserLogonParameters : IUserLogonParameters
    {
        private string userName;
        private string encodedPassword;

        public string UserName
        {
            get { return userName; }
        }

        public string EncodedPassword
        {
            get { return encodedPassword; }
        }

        /// <summary>
        /// The password is encoded with SecurityHelper.Encode only when an appId is given; without
        /// one, it is stored as passed and compared as is.
        /// </summary>
        public void SetCredentials(string userName, string userPasword, Guid? appId)
        {
            this.userName = userName;
            if (appId.HasValue == true)
                encodedPassword = Encode(userPasword);
            else
                encodedPassword = userPasword;
        }

        public void SetContext(object httpOrServiceContext)
        {
        }
        private static string Encode(string data)
        {
            return SecurityHelper.Encode(data);
        }
    }
}
