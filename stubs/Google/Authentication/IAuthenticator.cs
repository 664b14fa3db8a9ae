// Stand-in for Google.Apis.Authentication.IAuthenticator (old Google APIs .NET client): what a service asks,
// before each request runs, to make sure the user's authorisation is at hand.
namespace Google.Apis.Authentication {
    public interface IAuthenticator {
        void Authorize();
    }
}
