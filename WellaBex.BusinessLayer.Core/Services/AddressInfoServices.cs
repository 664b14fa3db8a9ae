using System;
using System.Collections.Generic;
using WellaBex.CommonData;
using WellaBex.CommonData.CacheControl;
using WellaBex.CommonData.DataFactory;

namespace WellaBex.BusinessLayer.Services
{
	/// <summary>
	/// Implementation of Address Info Services
	/// </summary>
	[DefaultService(typeof(IAddressInfoServices))]
	public class AddressInfoServices : IAddressInfoServices
	{
		//Database options
		private readonly IDbOptionsFactory _dbOptions;

		//Session cache
		private readonly ISessionCache _sessionCache;

		//Named object factory
		private readonly INamedObjectFactory _namedObjects;

		//Option ID for the default country value
		private readonly Guid PROP_DEFAULT_COUNTRY = new Guid("E25A6A96-B0B2-4831-88CC-B601F717BFF9");

		/// <summary>
		/// Constructor
		/// </summary>
		/// <param name="dbOptions">Database options factory</param>
		/// <param name="sessionCache">Session-level cache of named objects</param>
		/// <param name="namedObjects">Named object factory</param>
		public AddressInfoServices(IDbOptionsFactory dbOptions, ISessionCache sessionCache,
			INamedObjectFactory namedObjects)
		{
			_dbOptions = dbOptions;
			_sessionCache = sessionCache;
			_namedObjects = namedObjects;
		}

		/// <summary>
		/// Default country code
		/// </summary>
		public string DefaultCountryCode
		{
			get
			{
				// An empty string in the cache means the option was already read and is unset;
				// only null triggers a database read.
				string value = _sessionCache.GetCache(typeof(AddressInfoServices), "PROP_DEFAULT_COUNTRY") as string;
				if (value == null)
				{
					// Return an empty string if database option is not set
					// otherwise the database is queried every time GetOption returns null
					value = _dbOptions.GetOption(PROP_DEFAULT_COUNTRY).ValueString ?? "";
					_sessionCache.SetCache(value, typeof(AddressInfoServices), "PROP_DEFAULT_COUNTRY", CacheLevel.Session);
				}
				return value;
			}
		}

		/// <summary>
		/// Returns a country object/name by name or code
		/// </summary>
		/// <param name="nameOrCode">Country name or code</param>
		/// <returns>Country instance or null if not found</returns>
		private CNamedObject GetCountryByNameOrCode(string nameOrCode)
		{
			Dictionary<string, CNamedObject> countries;

			// The name and code lookup is built once per session, so countries added later are not
			// seen until the session cache is cleared.
			_sessionCache.EnsureCachedObject(out countries, typeof(AddressInfoServices), "COUNTRY_NAME",
				CacheLevel.Session, () =>
				                    	{
				                    		var cntr =
				                    			new Dictionary<string, CNamedObject>(StringComparer.OrdinalIgnoreCase);
				                    		string s;
				                    		foreach (
				                    			CNamedObject curr in
				                    				_namedObjects.ReadByType((Guid)ObjectTypeID.CountryID, false))
				                    		{
				                    			s = curr.Code;
				                    			// Codes are added before names, and the first entry
				                    			// wins on duplicates, so a name equal to another
				                    			// country's code resolves to that code's country.
				                    			// Blank codes and names are skipped.
				                    			if (!string.IsNullOrWhiteSpace(s) && !cntr.ContainsKey(s))
				                    				cntr.Add(s, curr);
				                    			s = curr.Name;
				                    			if (!string.IsNullOrWhiteSpace(s) && !cntr.ContainsKey(s))
				                    				cntr.Add(s, curr);
				                    		}
				                    		return cntr;
				                    	});

			// Throws if nameOrCode is null, since dictionary keys cannot be null.
			if (!countries.ContainsKey(nameOrCode)) return null;

			return countries[nameOrCode];
		}

		/// <summary>
		/// Returns the full country name resolved from a country info object
		/// </summary>
		/// <param name="info">Country info</param>
		/// <returns>Country name</returns>
		public string ResolveCountryName(CCountryInfo info)
		{
			// The code is tried first; if it is blank or unknown, the given name is returned
			// unchanged.
			if (!string.IsNullOrWhiteSpace(info.Code))
			{
				//Check if we know a full country name from nameOrCode info
				CNamedObject countryObj = GetCountryByNameOrCode(info.Code);
				if (countryObj != null)
					//Return it
					return countryObj.Name;
			}
			//Return Country name
			return info.Name;
		}

		/// <summary>
		/// Resolves a country into the country code
		/// </summary>
		/// <param name="source">Country info</param>
		/// <returns>Resolved country info</returns>
		public CCountryInfo ResolveCountry(CCountryInfo source)
		{
			//If the name is provided resolve the name
			if (!string.IsNullOrWhiteSpace(source.Name))
			{
				// The name is preferred over the code. A name that is not recognized comes back with an
				// empty code; then a source that holds a code is returned unchanged.
				CCountryInfo byName = ResolveCountry(source.Name) ?? source;
				return string.IsNullOrEmpty(byName.Code) && !string.IsNullOrWhiteSpace(source.Code) ? source : byName;
			}

			if (!string.IsNullOrWhiteSpace(source.Code))
			{
				return ResolveCountry(source.Code) ?? source;
			}

			return source;
		}

		private static IEnumerable<string> GetCodes(string nameOrCode)
		{
			// The exact text is tried first; any name starting with "United States" then falls
			// back to "US".
			yield return nameOrCode; //Exact code
			//Not found, try various alternatives to USA
			if (nameOrCode.StartsWith("UNITED STATES", StringComparison.OrdinalIgnoreCase))
				yield return "US";
		}

		/// <summary>
		/// Attempts to resolve country name from its code
		/// </summary>
		/// <param name="nameOrCode"></param>
		/// <returns>Resolved country info or null if code / nameOrCode not recognized</returns>
		public CCountryInfo? ResolveCountry(string nameOrCode)
		{
			//If something is provided
			if (nameOrCode != null)
			{
				CCountryInfo info = new CCountryInfo();
				// The trimmed input becomes the name, so an unresolved input comes back with that
				// name and an empty code instead of null.
				info.Name = nameOrCode.Trim();
				//See if the name is actually a code
				if (!string.IsNullOrWhiteSpace(info.Name))
				{
					foreach (string code in GetCodes(info.Name))
					{
						CNamedObject countryObj = GetCountryByNameOrCode(code);
						if (countryObj != null && !string.IsNullOrWhiteSpace(countryObj.Code))
						{
							// Substring throws for a one-character code; a longer code such as
							// "USA" becomes "US".
							info.Code = countryObj.Code.Substring(0, 2); // Only take two characters for ISO code
							info.Name = countryObj.Name;
							return info;
						}
					}
				}

				return info; // Name + Empty Code
			}

			//Failed to resolve
			return null;
		}
	}
}
