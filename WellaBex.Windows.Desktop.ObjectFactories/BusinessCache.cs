/*
 * Answers lookups for other layers and converts business objects into their common-data forms.
 * Named-object hierarchies are built once per top id and kept, but only for the
 * GlobalCache.Instance seen on the last call. When that instance changes, all stored hierarchies
 * are dropped and rebuilt on demand. Id resolution and contact-name queries are handed straight to
 * the static Accounts and Contacts methods, with the progress callback passed through.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel.Composition;
using System.Linq;
using WellaBex.BusinessLayer;
using WellaBex.CommonData;
using WellaBex.BusinessLayer.Services;
using WellaBex.Integration;
using Coord = WellaBex.BusinessLayer.Coord;

namespace WellaBex.Windows.Desktop.ObjectFactories
{
	[DefaultService(typeof(IBusinessCache), true)]
	public class BusinessCache : IBusinessCache
	{
		/// <summary>
		/// Maps a top id to its converted hierarchy; entries are valid only while originalCache is
		/// still the current GlobalCache instance.
		/// </summary>
		readonly Dictionary<Guid, HierarchicalNamedCollection<CNamedObject>> cachedHierarchy = new Dictionary<Guid, HierarchicalNamedCollection<CNamedObject>>();
		/// <summary>
		/// Guards both the dictionary and originalCache, so the check, clear and fill run as one
		/// step across threads.
		/// </summary>
		readonly object hierarchyLock = new object();

		private GlobalCache originalCache;

		public HierarchicalNamedCollection<CNamedObject> GetNamedObjectsAsHierarchy(Guid topId)
		{
			lock (hierarchyLock)
			{
				// Reference comparison; on the first call originalCache is null, so it is captured
				// here and the empty dictionary is cleared.
				if (originalCache != GlobalCache.Instance)
				{
					originalCache = GlobalCache.Instance;
					cachedHierarchy.Clear();
				}

				// Each top id is converted once; later calls return the same collection instance
				// until the global cache changes.
				if (!cachedHierarchy.ContainsKey(topId))
				{
					cachedHierarchy[topId] =
						new HierarchicalNamedCollection<CNamedObject>(
							originalCache.GetNamedObjectsAsHierarchy(topId).Select(a => a.ToCommonData()));
				}
				return cachedHierarchy[topId];
			}
		}

		public Guid[] GetAccountIdsByNames(string[] accountNames, Action<int> resolvingProcessCallback)
		{
			return Accounts.GetIdsByNames(accountNames, resolvingProcessCallback);
		}

		public Guid[] GetAccountIdsByExternalIds(String[] externalIds, Guid fieldId, Action<int> resolvingProcessCallback)
		{
			return Accounts.GetIdsByExternalIds(externalIds, fieldId, resolvingProcessCallback);
		}

		public Guid[] GetContactIdsByExternalIds(String[] externalIds, Guid fieldId, Action<int> resolvingProcessCallback)
		{
			return Contacts.GetIdsByExternalIds(externalIds, fieldId, resolvingProcessCallback);
		}

		/// <summary>
		/// Lazy iterator: GlobalCache.Instance is read when enumeration starts, and each item is
		/// converted as it is reached, with nothing kept.
		/// </summary>
		public IEnumerable<CNamedObject> GetNamedObjects(ObjectTypeID typeId)
		{
			foreach (NamedObject namedObject in GlobalCache.Instance.GetNamedObjects(typeId))
			{
				yield return namedObject.ToCommonData();
			}
		}

		/// <summary>
		/// Ordinal 1 selects types and 2 selects products for accounts and contacts; any other type
		/// or ordinal, such as Contact with 3, returns null.
		/// </summary>
		public ICharacteristicCollection GetCharacteristics(ObjectType type, int ordinal)
		{
			switch (type)
			{
				case ObjectType.Account:
					switch (ordinal)
					{
						case 1:
							return AccountTypes.GetAccountTypes();
						case 2:
							return AccountProducts.GetAccountProducts();
						default:
							break;
					}
					break;
				case ObjectType.Contact:
					switch (ordinal)
					{
						case 1:
							return ContactTypes.GetContactTypes();
						case 2:
							return ContactProducts.GetContactProducts();
						default:
							break;
					}
					break;
				default:
					break;
			}
			return null;
		}

		public CContactName[][] GetContactNamesWithAccountID(Guid[] accountIds, ContactNameFlag collectName, Converter<CContactName, CContactName> converter, Action<int> resolvingProcessCallback)
		{
			// Each business-layer name is converted to CContactName first, and the caller's
			// converter then receives that converted value.
			return Contacts.GetContactNamesWithAccountID(accountIds, resolvingProcessCallback, collectName, a => converter(a.ToCommonData()));
		}
	}
}
