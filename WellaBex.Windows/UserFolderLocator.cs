/*
 * Resolves the per-user folders where the application keeps local data and settings.
 * RootLocalFolder picks the root once and caches it. It tries a writable HKCU override first, then
 * an existing HKLM override, which gets a per-user subfolder when it holds no database files. If
 * neither works, it uses the roaming AppData WellaBex folder. LocalSettingsFolder builds the
 * Settings subfolder under that root and, once per distinct path per process, copies loose
 * settings files down from the root. RootFolderRedirected reports whether a registry override was
 * used, and it is only set after RootLocalFolder has been read.
 */
using System;
using System.IO;
using System.Linq;
using Microsoft.Win32;
using GCF;
using System.Security.Principal;

namespace WellaBex.Windows
{
    /// <summary>
    /// Contract for locating the roaming folder, the local root and its Settings subfolder, and for
    /// telling whether the local root was redirected.
    /// </summary>
    public interface IUserFolderLocator
    {
        string GetRoamingFolderPath(string folderName);
        string RootLocalFolder { get; }
        bool RootFolderRedirected { get; }
        string LocalSettingsFolder { get; }
    }

    [DefaultService(typeof(IUserFolderLocator), true)]
    public class UserFolderLocator : IUserFolderLocator
    {
        /// <summary>
        /// The same subkey is read under both HKCU (value UserLocalDbPath) and HKLM (value
        /// LocalDbPath).
        /// </summary>
        private const String RegistryKeyPath = "Software\\WellaBex\\ClarityDb1";

        /// <summary>
        /// Cached resolved root; while null or empty, RootLocalFolder resolves it again.
        /// </summary>
        private String _rootLocalFolder;
        /// <summary>
        /// Stays false until RootLocalFolder has run and accepted a registry override.
        /// </summary>
        private bool _rootFolderRedirected;
        /// <summary>
        /// Static, so the migration runs once per distinct settings path per process, shared by all
        /// instances.
        /// </summary>
        private static String lastFolderMigrated;

        public string GetRoamingFolderPath(string folderName)
        {
            // Always under roaming AppData, unaffected by any registry override of the local root.
            return Path.Combine(RoamingAppDataFolder, folderName);
        }

        private String RoamingAppDataFolder
        {
            get { return Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "WellaBex"); }
        }

        public bool RootFolderRedirected
        {
            get { return _rootFolderRedirected; }
        }

        /// <summary>
        /// Proves writability by creating a file named by a 32-hex-digit GUID, writing one byte and
        /// deleting it; any failure throws to the caller, which then rejects the folder.
        /// </summary>
        private static void TestFolderWritable(String folderPath)
        {
            // Attempt to write to temp file and then delete it
            // We could use FileIOPermission class, but it would take quite bit more code and would not improve safety much

            var filePath = Path.Combine(folderPath, Guid.NewGuid().ToString("n"));
            using (var stream = File.Create(filePath))
            {
                stream.WriteByte(0);
            }
            File.Delete(filePath);
        }

        public String LocalSettingsFolder
        {
            get
            {
                var settingsFolder = Path.Combine(RootLocalFolder, "Settings");

                // lastFolderMigrated is set before copying, so a migration that fails is not
                // retried for the same path.
                if (settingsFolder != lastFolderMigrated)
                {
                    // Migrate settings files (but not content of subfolders)
                    // from upper level shared settings folder, where not already present in migrated folder
                    lastFolderMigrated = settingsFolder;
                    var localSettings = new DirectoryInfo(settingsFolder);
                    if (!localSettings.Exists)
                        localSettings.Create();
                    try
                    {
                        if (localSettings.Parent != null)
                        {
                            // The parent is the root folder, and only its top-level files are
                            // considered; a file is copied only if no file of that name exists in
                            // Settings, so existing settings are never overwritten.
                            foreach (var file in localSettings.Parent.GetFiles())
                            {
                                try
                                {
                                    if (!localSettings.EnumerateFiles(file.Name).Any())
                                        file.CopyTo(Path.Combine(settingsFolder, file.Name));
                                }
                                catch (IOException)
                                {
                                    // The files may get locked by other processes, but that doesn't matter
                                    // for our purposes (which is very limited)
                                }
                            }
                        }
                    }
                    catch (Exception ex)
                    {
                        // Errors other than IOException, such as access denied on the root, stop
                        // the remaining copies, but the path is still returned.
                        LogService.ShowEx(ex);
                    }
                }

                return settingsFolder;
            }
        }

        public string RootLocalFolder
        {
            get
            {
                // Resolution runs only while the cache is empty; after the fallback it is never
                // empty, so later reads return the cached path.
                if (String.IsNullOrEmpty(_rootLocalFolder))
                {
                    using (var key = Registry.CurrentUser.OpenSubKey(RegistryKeyPath))
                    {
                        if (key != null)
                        {
                            // A missing value yields the empty default and is treated as no
                            // override.
                            _rootLocalFolder = Convert.ToString(key.GetValue("UserLocalDbPath", "", RegistryValueOptions.None));
                            if (!String.IsNullOrEmpty(_rootLocalFolder))
                            {
                                try
                                {
                                    // Verify that folder defined in registry exists and is writable
                                    var folder = new DirectoryInfo(_rootLocalFolder);
                                    // Unlike the HKLM override, the HKCU folder is created if it
                                    // is missing.
                                    if (!folder.Exists)
                                        folder.Create();
                                    TestFolderWritable(_rootLocalFolder);
                                    _rootFolderRedirected = true;
                                }
                                catch (Exception ex)
                                {
                                    LogService.LogWarningOnce(String.Format("Root local folder override {0} read from HKCU {1}, but it cannot be accessed: {2}", _rootLocalFolder, RegistryKeyPath, ex.ToString()));
                                    // Clearing the cache lets the HKLM override and then the
                                    // AppData fallback be tried.
                                    _rootLocalFolder = null;
                                }
                            }
                        }
                    }
                }

                if (String.IsNullOrEmpty(_rootLocalFolder))
                {
                    using (var key = Registry.LocalMachine.OpenSubKey(RegistryKeyPath))
                    {
                        if (key != null)
                        {
                            _rootLocalFolder = Convert.ToString(key.GetValue("LocalDbPath", "", RegistryValueOptions.None));
                            if (!String.IsNullOrEmpty(_rootLocalFolder))
                            {
                                // The HKLM folder must already exist; it is never created here.
                                if (!Directory.Exists(_rootLocalFolder))
                                {
                                    LogService.LogWarningOnce(String.Format("Root local folder override {0} read from HKLM {1}, but it does not exist and therefore setting ignored", _rootLocalFolder, RegistryKeyPath));
                                    _rootLocalFolder = null;
                                }
                                else
                                {
                                    // The pattern *.?df matches extensions such as .mdf or .ldf;
                                    // when none are present, the folder is treated as shared and a
                                    // per-user subfolder is used.
                                    try
                                    {
                                        // If application database files do not exist in _rootLocalFolder
                                        if (System.IO.Directory.GetFiles(_rootLocalFolder, "*.?df").Length == 0)
                                        {
                                            // Assumption is that this is a shared location; we use the identity name of the
                                            // user logged into the machine, get rid of anything that looks funny and then use it as the store location
                                            var identityName = WindowsIdentity.GetCurrent().Name;
                                            // Each character that is not a letter, digit or
                                            // whitespace is replaced by '-', together with all its
                                            // occurrences; for example, DOMAIN\j.doe becomes
                                            // DOMAIN-j-doe. The length is unchanged, so the
                                            // indexes stay valid.
                                            for (var i = 0; i <= identityName.Length - 1; i++)
                                            {
                                                var c = identityName[i];
                                                if ((char.IsWhiteSpace(c) || char.IsLetterOrDigit(c)) == false)
                                                    identityName = identityName.Replace(c, '-');
                                            }
                                            _rootLocalFolder = Path.Combine(_rootLocalFolder, identityName);
                                            if (!Directory.Exists(_rootLocalFolder))
                                                Directory.CreateDirectory(_rootLocalFolder);
                                        }
                                        // Verify that folder defined in registry or our own path extension above is writable
                                        TestFolderWritable(_rootLocalFolder);
                                    }
                                    catch (Exception ex)
                                    {
                                        // The logged path may already include the identity
                                        // subfolder appended above.
                                        LogService.LogWarningOnce(String.Format("Root local folder override {0} read from HKLM {1}, but it cannot be accessed: {2}", _rootLocalFolder, RegistryKeyPath, ex.ToString()));
                                        _rootLocalFolder = null;
                                    }
                                }
                            }
                        }
                    }

                    if (String.IsNullOrEmpty(_rootLocalFolder))
                    {
                        // Fallback when no override is usable; _rootFolderRedirected stays false.
                        _rootLocalFolder = RoamingAppDataFolder;
                    }
                    else
                    {
                        // Reached only for a usable HKLM override; the HKCU case set the flag
                        // itself and skips this whole block.
                        _rootFolderRedirected = true;
                    }

                    // This also creates the AppData fallback folder on first use.
                    if (!Directory.Exists(_rootLocalFolder))
                        Directory.CreateDirectory(_rootLocalFolder);
                }

                return _rootLocalFolder;
            }
        }
    }
}
