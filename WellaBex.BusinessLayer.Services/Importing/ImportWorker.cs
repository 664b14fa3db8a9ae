using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.Globalization;
using System.Reflection;
using System.Text;
using WellaBex.BusinessLayer;
using WellaBex.CommonData;
using WellaBex.DAL;
using System.Linq.Expressions;
using System.Collections;

namespace WellaBex.BusinessLayer.Services.Importing
{
	/// <summary>
	/// Provides the logic for processing individual table:
	/// * validate records
	/// * prepare for construction of CC objects
	/// * batch actualization of required resources
	/// * perform construction of CC business objects
	/// * save business objects
	/// * produce statistics and log the outcome
	/// </summary>
	public class ImportWorker
	{
		#region Fields
		int currentRecord = 0;
		int lastPercent = 0;
		DataRowProcessingLogic logic;

		#region Constants

		// Lengths of characteristics columns (Account & Contact)
		const int MAX_CHARACTERISTICS_LENGTH = 32;

		// Length of column name of notes
		const int MAX_NOTE_SIZE = 1024;

		// Generic parameter names for fields
		static readonly ImportFieldInfo FieldName_FirstName = new ImportFieldInfo("First Name", 32);
		static readonly ImportFieldInfo FieldName_LastName = new ImportFieldInfo("Last Name", 64);
		static readonly ImportFieldInfo FieldName_AccountPhone = new ImportFieldInfo("Phone", 32);
		static readonly ImportFieldInfo FieldName_AccountWebsite = new ImportFieldInfo("Website", 64);
		static readonly ImportFieldInfo FieldName_AccountDescription = new ImportFieldInfo("Description", MAX_NOTE_SIZE);

		// The contact fields of the wizard's contact mapping, with the lengths of their columns
		static readonly ImportFieldInfo FieldName_ContactTitle = new ImportFieldInfo("Title", 64);
		static readonly ImportFieldInfo FieldName_ContactSalutation = new ImportFieldInfo("Salutation", 100);
		static readonly ImportFieldInfo FieldName_ContactEmail = new ImportFieldInfo("Email", 128);
		static readonly ImportFieldInfo FieldName_MiddleName = new ImportFieldInfo("Middle Name", 32);
		static readonly ImportFieldInfo FieldName_PrefixName = new ImportFieldInfo("Prefix Name", 32);
		static readonly ImportFieldInfo FieldName_SuffixName = new ImportFieldInfo("Suffix Name", 12);
		static readonly ImportFieldInfo FieldName_ContactPhoneExt = new ImportFieldInfo("Phone Ext", 6);
		static readonly ImportFieldInfo FieldName_ContactMobile = new ImportFieldInfo("Mobile", 32);
		static readonly ImportFieldInfo FieldName_ContactFax = new ImportFieldInfo("Fax", 32);

		// Names of the flat fields for Address
		static readonly ImportFieldInfo FieldName_Address1 = new ImportFieldInfo("Address1", 64);
		static readonly ImportFieldInfo FieldName_Address2 = new ImportFieldInfo("Address2", 64);
		static readonly ImportFieldInfo FieldName_City = new ImportFieldInfo("City", 50);
		static readonly ImportFieldInfo FieldName_State = new ImportFieldInfo("State", 50);
		static readonly ImportFieldInfo FieldName_Country = new ImportFieldInfo("Country", 50);
		static readonly ImportFieldInfo FieldName_PostalCode = new ImportFieldInfo("Postal Code", 50);
		#endregion
	
		#region Shared context

		readonly WellaBex.BusinessLayer.ICharacteristicCollection accountCharacteristics1 = null;
		readonly WellaBex.BusinessLayer.ICharacteristicCollection accountCharacteristics2 = null;
		readonly WellaBex.BusinessLayer.ICharacteristicCollection contactCharacteristics1 = null;
		readonly WellaBex.BusinessLayer.ICharacteristicCollection contactCharacteristics2 = null;

		// Contact import manager service
		readonly ContactImportManager cm = null;

		// Parsing of extended fields
		readonly IExtendedFieldProviderFactory extendedFieldProviderFactory = null;

		// Service providing resolution of address components strings to data objects
		readonly IAddressInfoServices addressInfoServices = null;

		// Business objects cache
		readonly IBusinessCache businessCache = null;

		// Source of metadata information
		readonly IMetaDataProvider metaDataProvider = null;

		// OverwriteDuplicates flag
		bool overwriteDuplicates = false;

		// Statistics
		readonly ImportStatistics importStats = new ImportStatistics();

		string accountKeyFieldName = null;
		readonly ImportFieldInfo FieldName_AccountName;
		readonly ImportFieldInfo FieldName_AccountBranch;
		IBulkImportDataSource accountArgs;
		IBulkImportDataSource contactArgs;

		// Translation table from AddressFieldComponent values to import field attributes
		readonly Dictionary<AddressFieldComponent, ImportFieldInfo> addressFieldComponents;

		// Custom object adressType
		readonly ObjectTypeID AccountShippingAddressTypeID = ObjectTypeID.CoordTypeId_AccountShippingAddressTypeId;
		readonly ObjectTypeID AccountBillingAddressTypeId = ObjectTypeID.CoordTypeId_AccountBillingAddressTypeId;

		// Dictionary of resolved external IDs
		readonly Dictionary<string, Guid> accountsExternalIds = new Dictionary<string, Guid>(StringComparer.OrdinalIgnoreCase);
		readonly Dictionary<string, Guid> contactExternalIds = new Dictionary<string, Guid>(StringComparer.OrdinalIgnoreCase);
		readonly HashSet<string> allAccountNames = new HashSet<string>(StringComparer.OrdinalIgnoreCase);
		CContactName[][] checkedContactNames;


		// Deduplication of contact names
		readonly Dictionary<Guid/* AccountID */, List<CContactName>> dedupContacts = new Dictionary<Guid, List<CContactName>>();

		// Sources of data: accounts and contacts from specified sources
		readonly Dictionary<object, IBulkImportDataSource> preparedSources = new Dictionary<object, IBulkImportDataSource>();

		// Progress changed event
		EventHandler<ImportProgressEventArgs> importProgressChanged;

		// Account currently being imported
		IObjectWrapper<CAccount> newAccountWrapper;

		/// <summary>
		/// Gets the ImportStatistics to provide access to import statistics.
		/// </summary>
		/// <value>The import statistics.</value>
		public ImportStatistics ImportStatistics
		{
			get
			{
				return importStats;
			}
		}

		/// <summary>
		/// Determines whether the specified value is null, empty or white space.
		/// </summary>
		/// <param name="value">The value.</param>
		/// <returns>
		/// 	<c>true</c> if the specified value is empty; otherwise, <c>false</c>.
		/// </returns>
		static bool IsEmpty(string value)
		{
			return string.IsNullOrWhiteSpace(value);
		}

		#endregion

		#region Constructor

		/// <summary>
		/// Initializes ImportWorker with striving for minimum external dependency.
		/// </summary>
		/// <remarks>
		/// DataRowProcessingLogic class provides default parsing of string information
		/// packed in DataRows into various typed information. It can be derived to provide
		/// additional synonyms or more sophisticated conversions. 
		/// </remarks>
		public ImportWorker(DataRowProcessingLogic logic)
		{
			this.logic = logic;

			GCF.GetService(out this.cm);
			GCF.GetService(out this.extendedFieldProviderFactory);
			GCF.GetService(out this.addressInfoServices);
			GCF.GetService(out this.businessCache);
			GCF.GetService(out this.metaDataProvider);

			this.MultiSelectSeparator = ';';
			this.HierarchySeparators = new char[] { '/', '\\' };


			MetaDataTableInfo tableInfo = this.metaDataProvider.GetMetaDataInfo(ObjectTypeID.TypeInfoAccount);
			// The account and site lengths come from table metadata, so reads are cut to what the
			// database columns hold.
			FieldName_AccountName = new ImportFieldInfo("Account", tableInfo.GetField("Name").MaxLength);
			FieldName_AccountBranch = new ImportFieldInfo("Site", tableInfo.GetField("BranchName").MaxLength);


			// have to assign the values
			cm.AccountFieldName = FieldName_AccountName;
			cm.BranchFieldName = FieldName_AccountBranch;
			cm.FirstNameFieldName = FieldName_FirstName;
			cm.LastNameFieldName = FieldName_LastName;

			this.addressFieldComponents = new Dictionary<AddressFieldComponent, ImportFieldInfo>();

			this.addressFieldComponents.Add(AddressFieldComponent.Address1, FieldName_Address1);
			this.addressFieldComponents.Add(AddressFieldComponent.Address2, FieldName_Address2);
			this.addressFieldComponents.Add(AddressFieldComponent.City, FieldName_City);
			this.addressFieldComponents.Add(AddressFieldComponent.State, FieldName_State);
			this.addressFieldComponents.Add(AddressFieldComponent.Country, FieldName_Country);
			this.addressFieldComponents.Add(AddressFieldComponent.PostalCode, FieldName_PostalCode);

			// The admin check happens once, at construction; it decides whether unknown
			// characteristics can be added.
			this.AllowAddCharacteristics = this.cm.HasAdminPermissions();

			this.accountCharacteristics1 = businessCache.GetCharacteristics(ObjectType.Account, 1);
			this.accountCharacteristics2 = businessCache.GetCharacteristics(ObjectType.Account, 2);
			this.contactCharacteristics1 = businessCache.GetCharacteristics(ObjectType.Contact, 1);
			this.contactCharacteristics2 = businessCache.GetCharacteristics(ObjectType.Contact, 2);
		}
		#endregion

		#region Utility methods & properties

		/// <summary>
		/// Gets the allow add characteristics flag, indicating whether the current user has admin permission
		/// </summary>
		/// <value><c>true</c> if allow add characteristics; otherwise, <c>false</c>.</value>
		public bool AllowAddCharacteristics
		{
			get;
			set;
		}

		/// <summary>
		/// Gets the current percent.
		/// </summary>
		/// <value>The current percent.</value>
		public int CurrentPercent
		{
			get
			{
				return currentPercent;
			}
		}

		int currentPercent;
		int totalRecords = 0;

		/// <summary>
		/// Prepare bulk data sources.
		/// </summary>
		/// <param name="sources">
		/// An array of objects with supporting types:
		/// - DataTable, 
		/// - IBulkImportDataSource implementations, including
		///     IConvertibleToBulkImportData: DbDataReader, IDataReader
		/// </param>
		public void PrepareImport(params object[] sources)
		{
			this.totalRecords = 0;
			this.preparedSources.Clear();

			if (sources != null)
			{
				foreach (object source in sources)
				{
					// Null sources are ignored. Any type other than a bulk source or a DataTable
					// throws NotSupportedException.
					if (source == null)
					{
						continue;
					}

					IBulkImportDataSource dataSource = source as IBulkImportDataSource;
					if (dataSource == null)
					{
						DataTable table = source as DataTable;
						if (table != null)
						{
							dataSource = new BulkImportData(table);
						}
						else
						{
							throw new NotSupportedException("Source not supported: " + source.GetType().FullName);
						}
					}

					totalRecords += dataSource.RowCount;
					// Sources are keyed by the object passed in, so the same reference must be
					// given to PreprocessTable and the import calls.
					preparedSources[source] = dataSource;
				}
			}
		}

		/// <summary>
		/// Resolves the characteristic with the specified name, adding it when it is missing and the user is allowed to.
		/// </summary>
		/// <param name="typeName">The name of the characteristic.</param>
		/// <param name="typeList">The characteristics to search.</param>
		/// <returns>The ID of the characteristic or Guid.Empty if the name is empty.</returns>
		private Guid GetCharacteristicsId(string typeName, ICharacteristicCollection typeList)
		{
			// The name is cut to 32 characters before comparing, and the comparison is exact and
			// case-sensitive.
			string name = logic.GetStringValue(typeName, MAX_CHARACTERISTICS_LENGTH);
			if (string.IsNullOrEmpty(name))
			{
				return Guid.Empty;
			}

			foreach (ICharacteristic characteristic in typeList)
			{
				if (characteristic.Name == name)
				{
					return characteristic.Id;
				}
			}

			// A missing name throws rather than being skipped, so the whole row is logged as an
			// error.
			if (!AllowAddCharacteristics)
			{
				throw new UnauthorizedAccessException(string.Format(CultureInfo.CurrentCulture, "No permissions to add characteristics; missing characteristic '{0}'", name));
			}

			return typeList.AddNew(name).Id;
		}

		public char[] HierarchySeparators
		{
			get;
			set;
		}

		/// <summary>
		/// Notification callback (used to show messages about resolving accounts and contacts)
		/// </summary>
		/// <remarks>
		/// This is temporary implementation of notifications. Unfortunately a callback mechanism
		/// is not ideal as it allows only one preconfigured invoker. On the other hand, in the
		/// context of the current loading service there is no need for anything more sofisticated.
		/// </remarks>
		public Action<string> NotificationCallback { get; set; }


		ImportStatisticsElement accStats
		{
			get { return importStats.Accounts; }
		}

		ImportStatisticsElement contactStats
		{
			get { return importStats.Contacts ?? (importStats.Contacts = new ImportStatisticsElement { Caption = "Contacts" }); }
		}

		static void UpdateList(ITypeList list, HashSet<Guid> ids)
		{
			foreach (Guid id in ids)
			{
				if (!list.Contains(id))
				{
					list.Assign(id);
				}
			}

			// The current ids are copied with ToArray before the loop because Remove changes the
			// list being enumerated. After both passes the list holds exactly the ids in the set.
			foreach (Guid id in list.GetIds().ToArray())
			{
				if (!ids.Contains(id))
				{
					list.Remove(id);
				}
			}
		}

		/// <summary>
		/// Gets the name of the import field for extra coordinate address by field component.
		/// </summary>
		/// <param name="field">The custom coordiante object.</param>
		/// <param name="component">The address field component.</param>
		/// <returns>The full name of the field as specified in import containing the address type, the name of the custom coordinate object and the address component name</returns>
		public string GetExtraAddressFieldName(CNamedObject field, AddressFieldComponent component)
		{
			if (field == null)
				throw new ArgumentNullException("field");

			string typeName;
			if (field.ObjectTypeId == AccountShippingAddressTypeID)
				typeName = "Shipping Address - {0}: {1}";
			else if (field.ObjectTypeId == AccountBillingAddressTypeId)
				typeName = "Billing Address - {0}: {1}";
			else if (field.Id == ObjectTypeID.CoordTypeID_ContactHomeAddress)
				typeName = "Home {1}";
			else if (field.ObjectTypeId == ObjectTypeID.RELID_COORD_ADDRESS)
				typeName = "Address - {0}: {1}";
			else
				throw new NotSupportedException(string.Format(CultureInfo.CurrentCulture, "Unsupported ObjectTypeID: {0}", field.ObjectTypeId));

			// Field names look like "Shipping Address - {coordinate name}: City". Only shipping
			// and billing coordinate types are accepted.
			return string.Format(CultureInfo.CurrentCulture, typeName, field.Name, addressFieldComponents[component].FieldName);

		}

		/// <summary>
		/// Assigns address field from the import record to the provided address object.
		/// </summary>
		/// <param name="address">The CAddressInfo object that recieves assignment.</param>
		/// <param name="field">The custom coordinate object (the 1st part of the address field name); null for the built-in address, read from the flat address fields.</param>
		/// <param name="component">The address component to assign (corresponds to the 2nd part of the address field name).</param>
		void AssignAddressFieldValue(CAddressInfo address, CNamedObject field, AddressFieldComponent component)
		{
			string strValue = GetStr(field == null ? addressFieldComponents[component].FieldName : GetExtraAddressFieldName(field, component), addressFieldComponents[component].MaxLength);
			if (!string.IsNullOrEmpty(strValue))
			{
				if (component == AddressFieldComponent.Country)
				{
					CCountryInfo? country = addressInfoServices.ResolveCountry(strValue);
					// A country that cannot be resolved is left unchanged rather than cleared.
					if (country != null)
					{
						address.Country = country.Value;
					}
				}
				else
				{
					address.SetValue(component, strValue);
				}
			}
		}

		/// <summary>
		/// Prefetches required data from database.
		/// </summary>
		/// <remarks>
		/// The idea is to support lookup and creation by name. In order to reduce number of interactions
		/// with DB server it is necessary to request all checks at once. That should be a more or less
		/// simple operation, but the current implementation requires to fetch all information at once
		/// and therefore the following steps are required:
		/// - get all account names
		/// - make dictionary of account names, storing guids, empty by default
		/// - query account names
		/// - update values in cache dictionary
		/// </remarks>
		public void PreprocessFinalize()
		{
			string[] accountNames = allAccountNames.ToArray();

			if (accountNames.Length > 0)
			{
				Guid[] accIDs = businessCache.GetAccountIdsByNames(accountNames, HintResolvingAccountRecords);
				// The returned array is read by position, so it must line up one to one with
				// accountNames. Names that do not resolve return Guid.Empty and are left out of
				// accountList, which makes ImportAccountRow create them.
				for (int i = 0; i < accIDs.Length; ++i)
				{
					Guid id = accIDs[i];
					if (id != Guid.Empty)
					{
						accountList.Add(accountNames[i], id);
					}
				}
				// The full id array, empty entries included, is passed on, so contact names are
				// returned in the same order as the names looked up.
				checkedContactNames = businessCache.GetContactNamesWithAccountID(accIDs
					, ContactNameFlag.FirstName | ContactNameFlag.LastName | ContactNameFlag.MiddleName
					, ContactImportManager.ToSearch
					, new Action<int>(HintResolvingContactRecords));
			}

			Action<int> hintActionAccount = new Action<int>(HintResolvingAccountRecords);
			// External-id lookup runs only when PreprocessTable collected keys and the account
			// source has a key field; otherwise accounts are matched by name alone.
			if (accountsExternalIds.Count > 0 && accountArgs != null && accountArgs.KeyField != null)
			{
				string[] externalIDs = accountsExternalIds.Keys.ToArray();
				Guid[] accIDs = businessCache.GetAccountIdsByExternalIds(externalIDs, accountArgs.KeyField.FieldId, hintActionAccount);
				// Each external key is overwritten with the id found in the same position, which
				// is Guid.Empty when nothing matched. ImportAccountRow only checks that the key
				// exists, so an empty id still reaches GetAccountWrapper.
				for (int i = 0; i < accIDs.Length; ++i)
				{
					accountsExternalIds[externalIDs[i]] = accIDs[i];
				}
			}

			Action<int> hintActionContact = new Action<int>(HintResolvingContactRecords);
			if (contactExternalIds.Count > 0 && contactArgs != null && contactArgs.KeyField != null)
			{
				string[] externalIDs = contactExternalIds.Keys.ToArray();
				Guid[] contactIDs = businessCache.GetContactIdsByExternalIds(externalIDs, contactArgs.KeyField.FieldId, hintActionContact);
				for (int i = 0; i < contactIDs.Length; ++i)
				{
					contactExternalIds[externalIDs[i]] = contactIDs[i];
				}
			}
		}

		private void HintResolvingAccountRecords(int i)
		{
			if (NotificationCallback != null)
			NotificationCallback(string.Format(CultureInfo.CurrentCulture, "Resolving accounts: {0:#,##0}", i));
		}

		private void HintResolvingContactRecords(int i)
		{
			if (NotificationCallback != null)
			NotificationCallback(string.Format(CultureInfo.CurrentCulture, "Resolving contacts: {0:#,##0}", i));
		}

		private void HintResolvingSalesRecords(int i)
		{
			if (NotificationCallback != null)
			NotificationCallback(string.Format(CultureInfo.CurrentCulture, "Resolving sales: {0:#,##0}", i));
		}

		string GetFullName(IAccountNameBuilder accName)
		{
			accName.CoreName = GetStr(FieldName_AccountName);
			accName.BranchName = GetStr(FieldName_AccountBranch);

			return accName.BuildFullName();
		}

		/// <summary>
		/// Pre-processes the table to resolve or create external resources of the table
		/// </summary>
		/// <param name="source">Prepared source.</param>
		/// <param name="tableKind">Kind of the table.</param>
		public void PreprocessTable(object source, TableKind tableKind)
		{
			if (!preparedSources.ContainsKey(source))
			{
				throw new InvalidOperationException("Source not prepared");
			}

			IBulkImportDataSource args = preparedSources[source];

			switch (tableKind)
			{
				case TableKind.Account:
					if (accountArgs != null)
					{
						// Each table kind may be preprocessed only once per worker, because its
						// source and key field are kept for PreprocessFinalize and the import.
						throw new InvalidOperationException("Accounts have been preprocessed already");
					}

					accountArgs = args;
					// Accounts are matched by external key only when overwriting is on.
					// OverwriteDuplicates must therefore be set before this call; setting it later
					// has no effect on key matching.
					accountKeyFieldName = OverwriteDuplicates && args.KeyField != null ? args.KeyField.Name : null;
					break;

				case TableKind.Contact:
					if (contactArgs != null)
					{
						throw new InvalidOperationException("Contacts have been preprocessed already");
					}

					contactArgs = args;
					// as long as the contact id resolution by contact name is not supported now,
					// we have to ensure that ClarityID column exists; bulk import will take care
					// about converting value to guid
					args.HasColumn("ClarityId", AttemptCreateMode.CreateAsGuid);
					break;
			}

			if (args.HasData)
			{
				if (args.HasColumn(this.FieldName_AccountName.FieldName, AttemptCreateMode.DoNotAttempt))
				{
					// Contains account name field

					string extraKey = args.ContactKeyField != null ? args.ContactKeyField.Name : null;
					bool accountBranch = args.HasColumn(this.FieldName_AccountBranch.FieldName, AttemptCreateMode.CreateAsText);

					IAccountNameBuilder accBuilder;
					GCF.GetService(out accBuilder);

					foreach (DataRow row in args.GetRecords())
					{
						this.logic.DataRow = row;

						string fullName = GetFullName(accBuilder);
						if (!string.IsNullOrEmpty(fullName))
						{
							// The parsed core and branch names are written back into the row, so
							// later reads during import see the normalized values.
							row[this.FieldName_AccountName.FieldName] = accBuilder.CoreName;
							if (accountBranch)
							{
								row[this.FieldName_AccountBranch.FieldName] = accBuilder.BranchName;
							}

							// Names collect into a case-insensitive set, so "Acme" and "ACME" are
							// resolved once and treated as the same account.
							this.allAccountNames.Add(fullName);
						}

						if (tableKind == TableKind.Account)
						{
							if (!string.IsNullOrEmpty(this.accountKeyFieldName))
							{
								// resolve the external ID
								string extID = GetStr(this.accountKeyFieldName, 255);
								if (!string.IsNullOrEmpty(extID))
								{
									// The indexer tolerates duplicate keys in the account table;
									// Guid.Empty marks a key until PreprocessFinalize resolves it.
									this.accountsExternalIds[extID] = Guid.Empty;
								}
							}
						}
						else
						{
							if (!string.IsNullOrEmpty(extraKey))
							{
								string extID = GetStr(extraKey, 255);
								// The ContainsKey check stops Add from throwing on a key that
								// repeats across contact rows.
								if (!string.IsNullOrEmpty(extID) && !this.contactExternalIds.ContainsKey(extID))
								{
									this.contactExternalIds.Add(extID, Guid.Empty);
								}
							}
						}
					}
				}
			}
		}
		#endregion

		/// <summary>
		/// Imports the records from all sources of the specified TableKind simultaneously
		/// </summary>
		/// <param name="source">The source.</param>
		/// <param name="stats">The stats.</param>
		/// <param name="action">The workflow action to perform</param>
		void ImportChapter(object source, ImportStatisticsElement stats, Func<ImportRecordResult> action)
		{
			if (!preparedSources.ContainsKey(source))
			{
				throw new InvalidOperationException("Source not prepared");
			}

			IBulkImportDataSource args = preparedSources[source];

			if (args.HasData)
			{
				// 4. New statistics element
				importStats.AddChapter(stats);

				foreach (DataRow row in args.GetRecords())
				{
					try
					{
						// 5. Prepare for processing of this record
						OnProcessingNewRecord(row, stats);

						// 6. Call workflow worker functions
						ImportRecordResult result = action();

						// 7. Register result
						stats.RecordResult(result);
					}
					catch (Exception x)
					{
						// A failing row is logged and counted as an error without stopping the
						// rest of the table.
						importStats.AddLog(x);
						stats.RecordResult(ImportRecordResult.Error);
					}
				}
			}
		}

		/// <summary>
		/// Runs account import for all data sources.
		/// </summary>
		/// <param name="source">Source used in PrepareImport method</param>
		public void ImportAccounts(object source)
		{
			ImportChapter(source, accStats, ImportAccountRow);
		}

		/// <summary>
		/// Imports the contacts for the specified source previously prepared with PrepareImport.
		/// </summary>
		/// <param name="source">The source.</param>
		public void ImportContacts(object source)
		{
			ImportChapter(source, contactStats, ImportContactRow);
		}

		#region Progress event

		/// <summary>
		/// This event raised when import progress is changed.
		/// </summary>
		/// <remarks>
		/// Subscribers can show percentage information and allow to terminate import process.
		/// </remarks>
		public event EventHandler<ImportProgressEventArgs> ImportProgressChanged
		{
			add
			{
				EventHandler<ImportProgressEventArgs> h;
				do
				{
					h = importProgressChanged;
				}
				// Lock-free add: the combined delegate is published only if the field still holds
				// the value read, otherwise the loop rereads and retries, so concurrent
				// subscribers are not lost.
				while (h != System.Threading.Interlocked.CompareExchange(
					ref importProgressChanged, (EventHandler<ImportProgressEventArgs>)Delegate.Combine(h, value), h));
			}
			remove
			{
				EventHandler<ImportProgressEventArgs> h;
				do
				{
					h = importProgressChanged;
				}
				// Same retry loop for removal, so a concurrent add or remove between the read and
				// the write is not overwritten.
				while (h != System.Threading.Interlocked.CompareExchange(
					ref importProgressChanged, (EventHandler<ImportProgressEventArgs>)Delegate.Remove(h, value), h));
			}
		}

		void OnProcessingNewRecord(DataRow row, ImportStatisticsElement statElement)
		{
			// setup logic
			logic.DataRow = row;

			// calculate progress ratio
			currentRecord++;
			// Progress is a whole percent of all prepared rows: 150 of 600 rows gives 15000 / 600
			// = 25. The product is computed in int arithmetic, so it overflows once currentRecord
			// passes int.MaxValue / 100. totalRecords must be non-zero here; it is zero when
			// PrepareImport saw no rows, and the division then throws.
			currentPercent = Convert.ToInt32((currentRecord * 100) / this.totalRecords);

			// update statistics for currently processed element
			statElement.StartNewRecord();
			importStats.SetCurrentStatisticsElement(statElement);

			//Send the progress event
			if (currentPercent > lastPercent)
			{
				lastPercent = currentPercent;

				if (importProgressChanged != null)
				{
					importProgressChanged(this, new ImportProgressEventArgs
					{
						Percentage = currentPercent,
						ProcessedRecords = currentRecord,
						TotalRecords = totalRecords
					});
				}
			}
		}
		#endregion

		string GetStr(ImportFieldInfo field)
		{
			return GetStr(field.FieldName, field.MaxLength);
		}

		string GetStr(string name, int l)
		{
			return this.logic.GetString(name, l);
		}

		#region Context fields

		/// <summary>
		/// Gets or sets the overwrite duplicates flag
		/// </summary>
		/// <value>Flag indicating whether the update of available objects is allowed</value>
		public bool OverwriteDuplicates
		{
			get
			{
				return this.overwriteDuplicates;
			}
			set
			{
				this.overwriteDuplicates = value;
			}
		}

		Dictionary<string, Guid> accountList
		{
			get { return cm.accountList; }
		}


		#endregion

		#region Core import functions
		/// <summary>
		/// Process a single row of contact import
		/// </summary>
		public ImportRecordResult ImportContactRow()
		{
			// The row's contact is found by name under the row's account, or made there.
			Guid contactId = cm.ParseContact(logic.DataRow);
			if (contactId == Guid.Empty)
			{
				return ImportRecordResult.Skipped;
			}

			IObjectWrapper<CContact> contactWrapper = cm.GetContactWrapper(contactId);
			CContact contact = contactWrapper.CommonObject;

			// As for accounts, empty values leave what the contact has (a new one has its account's
			// phone and address).
			AssignNonEmpty(FieldName_ContactTitle, value => contact.Title = value);
			AssignNonEmpty(FieldName_ContactSalutation, value => contact.Salutation = value);
			AssignNonEmpty(FieldName_ContactEmail, value => contact.Email = value);
			AssignNonEmpty(FieldName_MiddleName, value => contact.MiddleName = value);
			AssignNonEmpty(FieldName_PrefixName, value => contact.PrefixName = value);
			AssignNonEmpty(FieldName_SuffixName, value => contact.SuffixName = value);
			AssignNonEmpty(FieldName_AccountPhone, value => contact.Phone = value);
			AssignNonEmpty(FieldName_ContactPhoneExt, value => contact.PhoneExt = value);
			AssignNonEmpty(FieldName_ContactMobile, value => contact.Mobile = value);
			AssignNonEmpty(FieldName_ContactFax, value => contact.Fax = value);

			CAddressInfo address = contact.Address.Clone();
			ImportAddress(address, null);
			if (!contact.Address.Equals(address))
			{
				contact.Address = address;
			}

			logic.SetLeadSourceId(contact);
			// The wizard puts the owner's user id in OwnerID, as DataRowProcessingLogic.SetOwner reads it.
			DataRow row = logic.DataRow;
			if (row.Table.Columns.Contains("OwnerID") && !row.IsNull("OwnerID") && (Guid)row["OwnerID"] != Guid.Empty)
			{
				contact.OwnerId = (Guid)row["OwnerID"];
			}

			if (!cm.Update(contactWrapper))
			{
				return ImportRecordResult.Skipped;
			}

			IContactExtendedFieldProvider provider = extendedFieldProviderFactory.ExtendContact(contact);
			ImportCustomFields(provider, ObjectTypeID.TypeInfoContact);

			if (provider.HasExtraCooords)
			{
				// The wizard names the second e-mail "Email2" and the home phone "Home Phone"; other
				// types of advanced fields are "Email: name" and "Phone: name".
				foreach (CNamedObject type in businessCache.GetNamedObjects(ObjectTypeID.RELID_COORD_EMAIL))
				{
					ImportExtraCoord(provider, type.Id, type.Id == ObjectTypeID.CoordTypeID_ContactEmail2 ? "Email2" : "Email: " + type.Name);
				}
				foreach (CNamedObject type in businessCache.GetNamedObjects(ObjectTypeID.RELID_COORD_PHONE))
				{
					ImportExtraCoord(provider, type.Id, type.Id == ObjectTypeID.CoordTypeID_ContactHomePhone ? "Home Phone" : "Phone: " + type.Name);
				}
				RunImportAddress(provider, ObjectTypeID.RELID_COORD_ADDRESS);
			}

			ImportNotes(TableKind.Contact, provider);

			ImportCharacteristics(TableKind.Contact, provider, contactCharacteristics1, 1);
			ImportCharacteristics(TableKind.Contact, provider, contactCharacteristics2, 2);

			return ImportRecordResult.Imported;
		}

		void AssignNonEmpty(ImportFieldInfo field, Action<string> assign)
		{
			string value = GetStr(field);
			if (!IsEmpty(value))
			{
				assign(value);
			}
		}

		void ImportExtraCoord(IExtraCoordsProvider provider, Guid coordId, string fieldName)
		{
			string value = GetStr(fieldName, MAX_NOTE_SIZE);
			if (!IsEmpty(value))
			{
				provider.SetExtraCoord(coordId, value, false);
			}
		}

		/// <summary>
		/// Process a single row of account import
		/// </summary>
		public ImportRecordResult ImportAccountRow()
		{
			// Resolve account name
			newAccountWrapper = null;

			AccountNameBuilder accBuilder;
			GCF.GetService(out accBuilder);

			string fullAccName = GetFullName(accBuilder);
			string coreAccName = accBuilder.CoreName;

			string accExtID = GetStr(this.accountKeyFieldName, 255);

			// Skip record if no criteria is available
			if (string.IsNullOrEmpty(fullAccName) && string.IsNullOrEmpty(accExtID))
			{
				importStats.AddLog("Skip import account: no account name specified, no external ID specified");
				return ImportRecordResult.Skipped;
			}

			if (!string.IsNullOrEmpty(accExtID))
			{
				// need to check whether the object is already in the database
				if (accountsExternalIds.ContainsKey(accExtID))
				{
					try
					{
						newAccountWrapper = cm.GetAccountWrapper(accountsExternalIds[accExtID]);
					}
					catch
					{
					}
				}
			}

			// A name match with overwriting off skips the row, even when the row carried an
			// external key that matched nothing.
			if (newAccountWrapper == null && accountList.ContainsKey(fullAccName))
			{
				if (this.overwriteDuplicates)
				{
					try
					{
						newAccountWrapper = cm.GetAccountWrapper(accountList[fullAccName]);
					}
					catch
					{
					}
				}
				else
				{
					importStats.AddLog(string.Format(CultureInfo.CurrentCulture, "Skip import account {0}: account already exists", fullAccName));
					return ImportRecordResult.Skipped;
				}
			}

			if (newAccountWrapper == null)
			{
				// A new account cannot be made from an external key alone; it needs a core name.
				if (string.IsNullOrEmpty(coreAccName))
				{
					importStats.AddLog(string.Format(CultureInfo.CurrentCulture, "Unable to create account with foreign key {0}={1}: account name not specified",
						accountKeyFieldName, accExtID));
					return ImportRecordResult.Skipped;
				}

				newAccountWrapper = cm.EnsureAccount(accBuilder, false);
			}

			CAccount acc = newAccountWrapper.CommonObject;

			string recordValue = null;
			recordValue = GetStr(FieldName_AccountPhone);

			// Empty or whitespace-only values never clear existing data on an updated account;
			// they are simply ignored.
			if (!IsEmpty(recordValue))
			{
				acc.CompanyPhone = recordValue;
			}

			recordValue = GetStr(FieldName_AccountWebsite);

			if (!IsEmpty(recordValue))
			{
				acc.Website = recordValue;
			}

			recordValue = GetStr(FieldName_AccountDescription);

			if (!IsEmpty(recordValue))
			{
				acc.Description = recordValue;
			}

			logic.SetLeadSourceId(acc);
			logic.SetOwner(acc);

			// The account is saved before the extended fields are applied, so a failed update
			// skips the row before any addresses, custom fields, notes or characteristics are
			// touched.
			if (!cm.Update(newAccountWrapper))
			{
				return ImportRecordResult.Skipped;
			}

			// Extra account fields
			IAccountExtendedFieldProvider provider = extendedFieldProviderFactory.ExtendAccount(acc);
			CAddressInfo addressOriginal = provider.BillingAddress;
			// The billing address is edited on a clone and written back only if it changed, so
			// unchanged rows do not reassign it.
			CAddressInfo addressBuiltIn = addressOriginal.Clone();

			ImportAddress(addressBuiltIn, null);
			if (!addressOriginal.Equals(addressBuiltIn))
			{
				provider.BillingAddress = addressBuiltIn;
			}

			ImportCustomFields(provider, ObjectTypeID.TypeInfoAccount);

			if (provider.HasExtraCooords)
			{
				CAddressInfo shipmentAddress = RunImportAddress(provider, AccountShippingAddressTypeID);
				if (shipmentAddress != null)
				{
					provider.ShipmentAddress = shipmentAddress;
				}
				// Billing address from extra coordinates is applied after the built-in one, so
				// when both are present it wins.
				CAddressInfo billingAddress = RunImportAddress(provider, AccountBillingAddressTypeId);
				if (billingAddress != null)
				{
					provider.BillingAddress = billingAddress;
				}
			}

			// Notes
			ImportNotes(TableKind.Account, provider);

			// Characteristics
			ImportCharacteristics(TableKind.Account, provider, accountCharacteristics1, 1);
			ImportCharacteristics(TableKind.Account, provider, accountCharacteristics2, 2);

			return ImportRecordResult.Imported;
		}

		private void ImportCharacteristics(TableKind tableKind, ITypeListProvider typeListProvider, ICharacteristicCollection characteristics, int idx)
		{
			string s = GetCharacteristicsColumn(tableKind, idx);
			if (!IsEmpty(s))
			{
				var ids = new HashSet<Guid>();
				// Split on the multi-select separator: "A;;B" gives A and B, and empty tokens are
				// skipped.
				foreach (string str in s.Split(this.MultiSelectSeparator))
				{
					if (IsEmpty(str))
						continue;

					Guid id = GetCharacteristicsId(str, characteristics);
					if (id != Guid.Empty)
					{
						ids.Add(id);
					}
				}

				// The characteristics column replaces the whole list: ids not named in it are
				// removed. An empty column leaves the list untouched.
				UpdateList(typeListProvider.GetTypeList(idx), ids);
			}
		}

		/// <summary>
		/// Gets the DataColumn object representing the characteristics anchor column.
		/// </summary>
		private DataColumn GetCharacteristicsAnchorColumn(TableKind kind)
		{
			switch (kind)
			{
				case TableKind.Account:
					return logic.DataRow.Table.Columns[FieldName_AccountDescription.FieldName];

				case TableKind.Contact:
					return logic.DataRow.Table.Columns[FieldName_LastName.FieldName];
			}

			return null;
		}

		/// <summary>
		/// Gets the characteristics column set.
		/// </summary>
		/// <param name="tableKind">Kind.</param>
		/// <param name="idx">The index of the characteristic (1 or 2).</param>
		private string GetCharacteristicsColumn(TableKind tableKind, int idx)
		{
			// Only 1 and 2 are accepted; negative values are not rejected here and would read
			// columns before the anchor.
			if (idx == 0 || idx > 2)
			{
				throw new ArgumentException("idx must be 1 or 2", "idx");
			}

			DataColumn column = GetCharacteristicsAnchorColumn(tableKind);
			if (column != null)
			{
				// Characteristic columns are found by position, not by name: they must be the
				// first and second columns right after the anchor column (Description for
				// accounts, Last Name for contacts). Reordering the source columns silently
				// changes which values are read as characteristics.
				return logic.GetString(column.Ordinal + idx, 0);
			}
			return null;
		}

		private void ImportNotes(TableKind kind, INoteProvider noteProvider)
		{
			foreach (string fieldName in GetNoteFields(kind))
			{
				bool exists;
				string note = logic.GetString(fieldName, MAX_NOTE_SIZE, out exists);
				// Note columns must be consecutive: the loop stops at the first missing "Note n",
				// so with "Note 1" and "Note 3" present only Note 1 is imported. An empty value in
				// a present column is skipped without ending the loop.
				if (!exists)
					break;

				if (!string.IsNullOrEmpty(note))
				{
					noteProvider.ImportNote(note, true);
				}
			}
		}

		public IEnumerable<string> GetNoteFields(TableKind kind)
		{
			if (kind == TableKind.Account || kind == TableKind.Contact || kind == TableKind.Opportunity)
			{
				// known behavior: anything differs from account, contact and opportunity doesn't support notes
				for (int i = 0; i < 100; i++)
				{
					yield return string.Format("Note {0}", i + 1);
				}
			}
		}

		private void ImportAddress(CAddressInfo address, CNamedObject extraCoord)
		{
			foreach (AddressFieldComponent component in ImportAddressInfoComponents)
			{
				AssignAddressFieldValue(address, extraCoord, component);
			}
		}

		private CAddressInfo RunImportAddress(IExtraCoordsProvider extendedProvider, ObjectTypeID addressTypeId)
		{
			CAddressInfo address = null;
			foreach (CNamedObject extraCoord in businessCache.GetNamedObjects(addressTypeId))
			{
				CAddressInfo addressCurrent = new CAddressInfo();
				ImportAddress(addressCurrent, extraCoord);
				if (addressCurrent.HasValue)
				{
					CAddressInfo addressServer = extendedProvider.GetExtraAddress(extraCoord.Id, true);
					// Server values fill the components that this row left empty.
					addressCurrent.Merge(addressServer);
					SetCoordResult result = extendedProvider.SetExtraAddress(extraCoord.Id, addressCurrent);
					// The last coordinate that was actually set wins. Failing that, the first one
					// with any value is kept, so something is returned whenever any address had a
					// value.
					if (result == SetCoordResult.CoordinatesSet || address == null)
					{
						address = addressCurrent;
					}
				}
			}

			return address;
		}

		private static IEnumerable<AddressFieldComponent> ImportAddressInfoComponents
		{
			get
			{
				yield return AddressFieldComponent.Address1;
				yield return AddressFieldComponent.Address2;
				yield return AddressFieldComponent.City;
				yield return AddressFieldComponent.State;
				yield return AddressFieldComponent.Country;
				yield return AddressFieldComponent.PostalCode;
			}
		}

		public char MultiSelectSeparator { get; set; }

		private static IEnumerable<CultureInfo> ParseCultures
		{
			get
			{
				yield return CultureInfo.InvariantCulture;
				yield return System.Threading.Thread.CurrentThread.CurrentCulture;
			}
		}

		void ImportCustomFields(ICustomFieldProvider fieldProvider, ObjectValidationTypeInfo objectValidationTypeInfo)
		{
			IExtendedField[] fields = fieldProvider.GetFields();
			List<IExtendedField> imported = new List<IExtendedField>();

			foreach (IExtendedField field in fields)
			{
				string value = GetStr(field.FieldInfo.Name, MAX_NOTE_SIZE);
				if (string.IsNullOrWhiteSpace(value))
					continue;

				FieldValue fieldValue = new FieldValue();
				switch (field.FieldInfo.StrongType)
				{
					case DatabaseFieldTypes.Date:
						foreach (CultureInfo culture in ParseCultures)
						{
							double doubleValue;
							// The value is read as an OLE Automation date number, tried with the
							// invariant culture first and then the current one. For example,
							// 45000.5 is noon on the date with serial 45000. Values that do not
							// parse as numbers keep their text.
							if (!double.TryParse(value, NumberStyles.Float, culture, out doubleValue))
								continue;

							try
							{
								DateTime dateValue = DateTime.FromOADate(doubleValue);
								fieldValue.Date = dateValue;
								fieldValue.Data = dateValue.ToString(CultureInfo.CurrentCulture);
								// A null value stops the generic assignment at the end from
								// overwriting Data for a converted date.
								value = null;
								break; // break foreach
							}
							catch
							{
							}
						}
						break;

					case DatabaseFieldTypes.MultiSelect:
						string[] candidates = field.FieldInfo.DropDownValues();

						if (candidates != null && candidates.Length > 0)
						{
							string[] tokens = value.Split(this.MultiSelectSeparator);
							StringBuilder selection = new StringBuilder();

							Dictionary<string, string> dictionary = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);
							foreach (string candidate in candidates)
							{
								// Candidates are keyed trimmed and upper-cased, and the dictionary
								// also ignores case, so " red " matches "Red".
								dictionary[candidate.Trim().ToUpperInvariant()] = candidate;
							}

							foreach (string token in tokens)
							{
								string ANSIToken = token.Trim().ToUpperInvariant();
								if (dictionary.ContainsKey(ANSIToken))
								{
									if (selection.Length > 0)
									{
										selection.Append(Environment.NewLine);
									}

									selection.Append(dictionary[ANSIToken]);
								}
								else
								{
									// A single unknown token drops the whole selection, and the
									// raw text is kept as the value instead.
									selection = null;
									break;
								}
							}

							if (selection != null)
							{
								value = selection.ToString();
							}
						}
						break;

					case DatabaseFieldTypes.Hierarchical:
						string[] cs = value.Split(this.MultiSelectSeparator);

						HierarchicalNamedCollection<CNamedObject> items = businessCache.GetNamedObjectsAsHierarchy(field.FieldInfo.FieldId);
						StringBuilder builder = new StringBuilder();

						foreach (string c in cs)
						{
							// Each path such as "A/B" is walked from the root, which is
							// Guid.Empty. Any unmatched segment discards that path, and only the
							// last segment's id is kept.
							string[] names = c.Split(this.HierarchySeparators);

							Guid itemID = Guid.Empty;
							for (int i = 0; i < names.Length; ++i)
							{
								CNamedObject item = items.FindItemByParentAndText(itemID, names[i]);
								if (item == null)
								{
									itemID = Guid.Empty;
									break;
								}

								itemID = item.Id;
							}

							if (itemID != Guid.Empty)
							{
								if (builder.Length > 0)
								{
									builder.Append(',');
								}

								// The "n" format writes 32 hex digits without dashes, and ids are
								// joined with commas.
								builder.Append(itemID.ToString("n"));
							}
						}

						// If no path resolved, the value becomes empty and the field is left
						// unset.
						value = builder.ToString();

						break;
				}

				if (!string.IsNullOrWhiteSpace(value))
				{
					// The value is cut to the custom-field length from metadata, not to the 1024
					// characters used when reading.
					fieldValue.Data = this.logic.GetStringValue(value, metaDataProvider.GetMetaDataInfo(objectValidationTypeInfo).MaxCustomFieldLength);
				}

				// A value that resolved to nothing leaves the field as it is.
				if (fieldValue.HasValue)
				{
					field.Value = fieldValue;
					imported.Add(field);
				}
			}

			// The provider writes the imported values to the object and saves it.
			if (imported.Count > 0)
				fieldProvider.UpdateFields(imported.ToArray());
		}
		#endregion
	}
	#endregion
}
