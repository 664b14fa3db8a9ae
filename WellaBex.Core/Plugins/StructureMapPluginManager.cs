/*
 * Looks up plug-ins registered in the StructureMap container, either all of them as an array or
 * filtered by name. Each call queries the container again.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using StructureMap;

namespace WellaBex.Plugins
{
	/// <summary>
	/// Manages integration of plug ins.
	/// </summary>
	[DefaultService(typeof(IPluginManager))]
	public class StructureMapPluginManager : IPluginManager
	{
		static IEnumerable<IWellaBexPlugin> allPlugins()
		{
			return ObjectFactory.GetAllInstances<IWellaBexPlugin>();
		}

		#region IPluginManager

		public IWellaBexPlugin[] GetPlugins()
		{
			return allPlugins().ToArray();
		}

		public IEnumerable<IWellaBexPlugin> Find(string nameId, bool exactMatch)
		{
			foreach(IWellaBexPlugin p in allPlugins())
			{
				// Unnamed plug-ins never match, and case is ignored; in prefix mode an empty
				// nameId matches every named plug-in.
				if (!String.IsNullOrEmpty(p.Name) &&
					(exactMatch && String.Equals(p.Name, nameId, StringComparison.OrdinalIgnoreCase)
					||
					!exactMatch && p.Name.StartsWith(nameId, StringComparison.OrdinalIgnoreCase)))
					yield return p;
			}
		}

		#endregion
	}
}
