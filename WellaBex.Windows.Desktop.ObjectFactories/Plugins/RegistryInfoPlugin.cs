/*
 * Writes the logged-in user's details into a per-user registry key at each login; the other plugin
 * hooks do nothing, it reports no name and it is always available.
 */
using System;
using WellaBex.Plugins;
using Microsoft.Win32;
using System.Globalization;
using WellaBex.BusinessLayer;
using WellaBex.CommonData;

namespace WellaBex.Windows.Desktop.ObjectFactories.Plugins
{
    [DefaultService(true, FamilyType = typeof(IWellaBexPlugin))]
    public class RegistryInfoPlugin : IWellaBexPlugin
    {
        private IRegistryService _regService;

        public RegistryInfoPlugin(IRegistryService regService)
        {
            _regService = regService;
        }

        public void LaunchPlugin()
        {

        }

        public void OnClarityStartup()
        {

        }

        public void OnClarityShutdown()
        {

        }

        public void OnUserLoggedIn()
        {
            using (RegistryKey userKey = _regService.OpenKey(null, true, true))
            {

                // Stores the UTC time in the universal sortable pattern yyyy-MM-dd HH:mm:ssZ,
                // formatted with the invariant culture so the text does not depend on the locale.
                userKey.SetValue("CurrentLoginDatetime",
                    DateTime.UtcNow.ToString("u", CultureInfo.InvariantCulture));

                // SetValue rejects null, so a missing user name is stored as an empty string.
                userKey.SetValue("CurrentUserName",
                    Settings.ServerUserName ?? "");

                userKey.SetValue("CurrentUserId",
                    Settings.UserId.ToString("D", CultureInfo.InvariantCulture));

                try
                {
                    // The connection string is refreshed only when the flag equals 1. A missing
                    // value converts to 0 and is skipped; a non-numeric value throws, and the
                    // catch ignores it.
                    if (Convert.ToInt32(userKey.GetValue("CurrentConnectionStringSet"), CultureInfo.InvariantCulture) == 1)
                    {
                        userKey.SetValue("CurrentConnectionString",
                            ConnectionManager.GetLocalConnectionStringStatic(false));
                    }
                }
                catch { }
            }
        }

        public string Name
        {
            get
            {
                return null;
            }
        }

        public bool IsAvailable()
        {
            return true;
        }
    }
}
