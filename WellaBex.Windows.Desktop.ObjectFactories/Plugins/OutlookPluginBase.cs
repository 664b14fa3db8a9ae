/*
 * Base for Outlook plugins: the startup, shutdown and login hooks do nothing, Name is null, and
 * derived classes supply only LaunchPlugin.
 */
using Microsoft.Win32;

using P = WellaBex.Plugins;

namespace WellaBex.Windows.Desktop.ObjectFactories.Plugins
{
    public abstract class OutlookPluginBase : P.IWellaBexPlugin
    {
        public abstract void LaunchPlugin();

        public void OnClarityStartup()
        {
        }

        public void OnClarityShutdown()
        {
        }

        public void OnUserLoggedIn()
        {
        }

        public string Name
        {
            get { return null; }
        }

        /// <summary>
        /// Available only when the registry key Outlook.Application\CurVer exists and its default
        /// value is a non-empty string.
        /// </summary>
        public bool IsAvailable()
        {
            using (var rk = Registry.ClassesRoot.OpenSubKey(@"Outlook.Application\CurVer", false))
            {
                if (rk != null)
                    return !string.IsNullOrEmpty(rk.GetValue(@"") as string);
            }
            return false;
        }
    }
}
