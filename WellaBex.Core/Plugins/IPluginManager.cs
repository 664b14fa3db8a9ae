/*
 * Returns all plugins, or those matching a name id under an exact-match flag.
 */
using System.Collections.Generic;

namespace WellaBex.Plugins
{
    public interface IPluginManager
    {
        IWellaBexPlugin[] GetPlugins();

        IEnumerable<IWellaBexPlugin> Find(string nameId, bool exactMatch);
    }
}
