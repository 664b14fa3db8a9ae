using Microsoft.Win32;

namespace WellaBex.Windows.Desktop.ObjectFactories
{
    /// <summary>
    /// Opens the program's keys in the current user's registry.
    /// </summary>
    public interface IRegistryService
    {
        /// <summary>
        /// Opens HKCU\Software\WellaBex\subKey (the WellaBex key itself when subKey is null or
        /// empty); with create, a missing key is made, else a missing key gives null.
        /// </summary>
        RegistryKey OpenKey(string subKey, bool writable, bool create);
    }
}
