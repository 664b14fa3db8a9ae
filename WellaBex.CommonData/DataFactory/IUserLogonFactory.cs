/*
 * Defines the logon flow: the factory creates a parameters object, the caller sets its credentials
 * and context, and PerformLogin takes it back and returns a CUser.
 */
using System;

namespace WellaBex.CommonData.DataFactory
{
    public interface IUserLogonFactory
    {
        IUserLogonParameters CreateLogonParameters();

        CUser PerformLogin(IUserLogonParameters loginParameters);
    }

    public interface IUserLogonParameters
    {
        String UserName { get; }
        String EncodedPassword { get; }
        void SetCredentials(String userName, String userPasword, Guid? appId);
        void SetContext(Object httpOrServiceContext);
    }
}
