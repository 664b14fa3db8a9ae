/*
 * Hands the current database session over to a separately installed add-on, starts it, and stops
 * it again later. IsAvailable and the lazy LaunchFilePath both search a configured registry path
 * and then a ClickOnce shortcut under the Start menu Programs folder, and they store the hit in
 * foundAtPath. LaunchPlugin rebuilds a handoff key under HKEY_CURRENT_USER with encoded login
 * details, the connection string and the engine name, then shell-launches the found file.
 * OnClarityShutdown and OnUserLoggedIn both remove that key and end the add-on's processes in the
 * current Windows session.
 */
using System;
using WellaBex.Plugins;
using GCF;
using System.Data;
using System.Collections.Generic;
using WellaBex.BusinessLayer;
using System.IO;
using System.Windows.Forms;
using System.Diagnostics;
using Process = System.Diagnostics.Process;
using Microsoft.Win32;
using WellaBex.Wcf;
using WellaBex.CommonData;
using WellaBex.Tools;
using WellaBex.LocalDb;

namespace WellaBex.Windows.Desktop.ObjectFactories.Plugins
{
    [DefaultService(true, FamilyType = typeof(IWellaBexPlugin))]
    public class QuickBooksPlugin : IWellaBexPlugin
    {
        /// <summary>
        /// Deletes the handoff key and everything under it. The key is opened first because
        /// DeleteSubKeyTree throws when the key is absent. Any failure is only logged, so callers
        /// carry on regardless.
        /// </summary>
        private void CleanRegistryInfo()
        {
            try
            {
                using (RegistryKey rk = Registry.CurrentUser.OpenSubKey(HandoffKeyPath))
                {
                    if (rk != null)
                    {
                        Registry.CurrentUser.DeleteSubKeyTree(HandoffKeyPath);
                    }
                }
            }
            catch (Exception e)
            {
                LogService.Log(e);
            }
        }

        /// <summary>
        /// Lists candidate launch files in search order, lazily, so the registry is read only when
        /// enumeration starts. A non-empty Path value comes first, then the default .appref-ms
        /// shortcut, which is always yielded even if it does not exist.
        /// </summary>
        private static IEnumerable<string> LaunchFilePaths
        {
            get
            {
                using (RegistryKey key = Registry.CurrentUser.OpenSubKey("Software\\WellaBex\\Plugins\\QuickBooks"))
                {
                    if (key != null)
                    {
                        string path = key.GetValue("Path") as string;
                        if (!String.IsNullOrEmpty(path))
                        {
                            yield return path;
                        }
                    }
                }
                yield return Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Programs), publisher_name, suffice_name, product_name + ".appref-ms");
            }
        }

        /// <summary>
        /// Returns the stored path or runs discovery again, and throws InvalidOperationException
        /// when no candidate exists. LaunchPlugin reads it outside its try block, so that exception
        /// reaches LaunchPlugin's caller after the handoff key has already been written.
        /// </summary>
        private string LaunchFilePath
        {
            get
            {
                if (!string.IsNullOrEmpty(foundAtPath)) return foundAtPath;

                foundAtPath = DiscoverPath();

                if (string.IsNullOrEmpty(foundAtPath))
                {
                    throw new InvalidOperationException();
                }

                return foundAtPath;
            }            
        }

        /// <summary>
        /// Holds the last discovery result; IsAvailable overwrites it on every call, with null when
        /// nothing is found.
        /// </summary>
        private string foundAtPath;
        private const string HandoffKeyPath = "SOFTWARE\\CSQB";
        const string publisher_name = "WellaBex";
        const string suffice_name = "WellaBex";
        const string product_name = "WellaBex QB";

        private string DiscoverPath()
        {
            foreach (string foundPath in LaunchFilePaths)
            {
                LogService.LogVerbose("Looking for QB plugin at path {0}", foundPath);
                if (File.Exists(foundPath))
                {
                    LogService.LogVerbose("QB plugin found");
                    return foundPath;
                }
            }

            LogService.LogVerbose("QB plugin not found");
            return null;
        }

        #region - IWellaBexPlugin -
        /// <summary>
        /// Repeats discovery each time, so a file installed or removed since the last call is
        /// noticed. Any exception, such as a failed registry read, counts as unavailable.
        /// </summary>
        public bool IsAvailable()
        {
            try
            {
                foundAtPath = DiscoverPath();
                return !string.IsNullOrEmpty(foundAtPath);
            }
            catch (Exception ex)
            {
                LogService.Log(ex, "Looking for QB plugin");
                return false;
            }
        }        

        public string Name
        {
            get
            {
                return "WellaBex.QuickBooksIntegration";
            }
        }

        /// <summary>
        /// Opens the key writable if it exists, otherwise creates it; after a successful
        /// CleanRegistryInfo this creates a fresh, empty key.
        /// </summary>
        private static RegistryKey OpenForWrite(string path)
        {
            return Registry.CurrentUser.OpenSubKey(path, true) ??
                Registry.CurrentUser.CreateSubKey(path);
        }

        public void LaunchPlugin()
        {
            LocalDbInfo localDatabaseSettings = ConnectionManager.GetLocalDatabaseSettings();

            // The field order and separators form the layout the launched program receives once
            // encoded; the last three fields follow a comma and a space.
            string parameterStr = string.Format(
                "{0},{1},{2}, {3}, {4}, {5}",
                LocalDatabase.Current.LocalDbName,
                LocalDatabase.Current.DbPath,
                LocalDatabase.Current.UserName,
                ConnectionManager.Instance.LocalDbInfo.ClientCredentials.Password.Plain,
                localDatabaseSettings.ServerInfo.Database,
                ConnectionManager.UserId);

            string param = SecurityHelper.Encode(parameterStr);

            // Removing the key first means that, when the delete succeeds, only the three values
            // written below are present and nothing from an earlier launch survives.
            CleanRegistryInfo();
            using (RegistryKey rk = OpenForWrite(HandoffKeyPath))
            {
                rk.SetValue("param", param);
                rk.SetValue("CurrentConnectionString", ConnectionManager.GetLocalConnectionStringStatic(true));
                rk.SetValue("DbEngine", ConnectionManager.DatabaseHelperInstance.DbEngineHandler.Info.Name);
            }

            ProcessStartInfo psi = new ProcessStartInfo();
            psi.FileName = LaunchFilePath;
            // Shell execution is needed to open a .appref-ms shortcut, which is not itself an
            // executable.
            psi.UseShellExecute = true;
            psi.WindowStyle = ProcessWindowStyle.Normal;
            try
            {
                // Disposing the returned Process only releases the handle, and the started program
                // keeps running. Process.Start may return null here, which the using statement
                // tolerates.
                using (Process qbProc = Process.Start(psi))
                {
                }
            }
            catch (Exception ex)
            {
                LogService.Log(ex);
                LogService.ShowException("QuickBooks Integration License not found" + Environment.NewLine + Environment.NewLine + "Please contact Wellabex Support Team.");
            }
        }

        public void OnClarityStartup()
        {
        }

        public void OnClarityShutdown()
        {
            this.Clean();
        }

        public void OnUserLoggedIn()
        {
            this.Clean();
        }

        /// <summary>
        /// Runs on shutdown and on each login, so the next user finds no handoff key and no add-on
        /// still running from before.
        /// </summary>
        private void Clean()
        {
            this.CleanRegistryInfo();
            this.KillProcesses();
        }

        /// <summary>
        /// Stops the processes with this name that run in the current process's Windows session and
        /// leaves other logged-on sessions alone. Each one is asked to close and gets up to 1000 ms
        /// to exit. Refresh drops cached process data, and a process that is still running is then
        /// killed. Errors such as an already exited process or denied access are ignored.
        /// </summary>
        private void KillProcesses()
        {
            int currentSessionId;
            using (Process process = Process.GetCurrentProcess())
            {
                currentSessionId = process.SessionId;
            }

            Process[] qbProcesses = Process.GetProcessesByName("Wellabex.Quckbooks");
            foreach (Process p in qbProcesses)
            {
                if (p.ProcessName == "Wellabex.Quckbooks")
                {
                    if (p.SessionId == currentSessionId)
                    {
                        try
                        {
                            if (p.CloseMainWindow())
                                p.WaitForExit(1000);
                        }
                        catch { }

                        p.Refresh();

                        try
                        {
                            if (!p.HasExited)
                                p.Kill();
                        }
                        catch { }
                    }
                }
            }
        }

        #endregion    
    }
}
