using System;
using Microsoft.Win32;

namespace WellaBex.Windows.Desktop.ObjectFactories
{
    /// <summary>
    /// Keys under HKCU\Software\WellaBex, the place GCF.Settings also reads from.
    /// </summary>
    [DefaultService(typeof(IRegistryService), true)]
    public class RegistryService : IRegistryService
    {
        internal const string RootKeyPath = @"Software\WellaBex";

        public RegistryKey OpenKey(string subKey, bool writable, bool create)
        {
            string path = string.IsNullOrEmpty(subKey) ? RootKeyPath : RootKeyPath + @"\" + subKey.Trim('\\');
            RegistryKey key = Registry.CurrentUser.OpenSubKey(path, writable);
            if (key == null && create)
                key = Registry.CurrentUser.CreateSubKey(path);
            return key;
        }
    }
}
