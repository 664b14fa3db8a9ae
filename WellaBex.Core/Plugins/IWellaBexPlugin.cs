/*
 * Plugin contract: a name, an availability check, a launch call, and hooks for startup, shutdown
 * and user login.
 */
namespace WellaBex.Plugins
{
    public interface IWellaBexPlugin
    {
        void LaunchPlugin();

        void OnClarityStartup();
        void OnClarityShutdown();

        void OnUserLoggedIn();

        string Name { get; }
        bool IsAvailable();
    }
}
