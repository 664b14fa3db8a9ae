/*
 * Stores .NET application settings in an XML file under a local settings folder, with one child
 * element per setting beneath a "Settings" root. Reads go through GetPropertyValues, which takes
 * the shared cached document, runs a one-time migration from older user.config files and returns
 * each setting's text or its default. Writes go through SetPropertyValues, which updates elements
 * and saves only when some element's content actually changed. A static cache shares one
 * CachedFile per settings path and preference id across provider instances. That CachedFile
 * reloads the file when its write time changes, and when a preference id and storage service exist
 * it also merges from and uploads to that storage.
 */
using System;
using System.Collections.Generic;
using System.Configuration;
using System.IO;
using System.Xml;
using System.Collections.Concurrent;
using WellaBex.FileSystem;

namespace WellaBex.Windows
{
	public class ClaritySettingsProvider : SettingsProvider
	{

		#region Fields
		private static object objLock = new object();
		private const string SETTINGSROOT = "Settings";
		private const string InternalVersionKey = "InternalVersion";
		private const string InternalVersionMigratedValue = "1";
		/// <summary>
		/// The outer key is the full settings path, compared without regard to case, and the inner
		/// key is PreferenceId. Providers resolving to the same pair therefore share one CachedFile
		/// and its XmlDocument.
		/// </summary>
		private static readonly ConcurrentDictionary<string, ConcurrentDictionary<Guid, CachedFile>> _cachedFiles = new ConcurrentDictionary<string, ConcurrentDictionary<Guid, CachedFile>>(StringComparer.InvariantCultureIgnoreCase);
		#endregion

		/// <summary>
		/// An empty id here means CachedFile never asks for preference storage, so nothing is
		/// merged from or uploaded to it. A subclass returning a non-empty id turns both on.
		/// </summary>
		protected virtual Guid PreferenceId {
			get {
				return Guid.Empty;
			}
		}

		public override void Initialize(string name, System.Collections.Specialized.NameValueCollection col)
		{
			// ApplicationName is always "WellaBex", so the passed name is ignored.
			base.Initialize(this.ApplicationName, col);
		}

		/// <summary>
		/// MigrateFromBuiltIn reads this marker and skips its work when the value converts to a
		/// non-zero number. MergeFromPersistentStorage also sets it, so a document merged from
		/// storage suppresses the file migration.
		/// </summary>
		private static void MarkAsMigrated(XmlElement rootNode)
		{
			SetValueOnNode(rootNode, InternalVersionKey, InternalVersionMigratedValue);
		}

		private struct VersionedValue
		{
			public Version Version;
			public string Value;
		}

		/// <summary>
		/// Convert.ToInt32 turns a missing marker (null) into 0, so a fresh file migrates. Any
		/// exception, including non-numeric marker text, is swallowed, and then the marker is not
		/// written.
		/// </summary>
		private void MigrateFromBuiltIn(XmlElement rootNode)
		{
			try
			{
				// If not migrated, migrate values from built-in WellaBex.Application type,
				// with ValueCollection machinery, then serialize in this storage.
				if (Convert.ToInt32(GetValue(rootNode, InternalVersionKey)) == 0)
				{
					// One dictionary is shared across both folders, so for each setting the value
					// from the highest version found in either folder wins.
					var dictValues = new Dictionary<string, VersionedValue>();
					// Each "%AppDataFolder%\WellaBex\WellaBex.Application.x.x.x.x\user.config" is candidate for migration.
					// ApplicationData
					CollectFromFolder(rootNode, Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "WellaBex"), dictValues);
					// LocalApplicationData
					CollectFromFolder(rootNode, Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "WellaBex"), dictValues);
					// Write all
					foreach (var kvp in dictValues)
						SetValueOnNode(rootNode, kvp.Key, kvp.Value.Value);
					// The marker is set before saving so the file on disk records completion, and
					// later reads skip migration.
					MarkAsMigrated(rootNode);
					SaveXml();
				}
			}
			catch (Exception) // nothing
			{
			}
		}

		private void CollectFromFolder(XmlElement rootNode, string folder, Dictionary<string, VersionedValue> dictValues)
		{
			if (!Directory.Exists(folder))
				return;
			// Each "%AppDataFolder%\WellaBex\WellaBex.Application.x.x.x.x\user.config" is candidate for migration.
			foreach (var foldername in Directory.GetDirectories(folder, "WellaBex.Application.*"))
			{
				foreach (var subDir in Directory.GetDirectories(foldername))
				{
					var subDirLeafName = Path.GetFileName(subDir);
					if (subDirLeafName.Split('.').Length == 4)
					{
						try
						{
							var version = new Version(subDirLeafName);
							var doc = new XmlDocument();
							doc.Load(Path.Combine(subDir, "user.config"));
							var root = (XmlElement) doc.SelectSingleNode("configuration/userSettings/WellaBex.Application.My.MySettings");
							if (root == null)
								continue;
							foreach (XmlElement element in root.ChildNodes)
							{
								if (element.Name != "setting")
									continue;
								var valueNode = element.SelectSingleNode("value");
								if (valueNode == null)
									continue;
								var name = element.GetAttribute("name");
								if (string.IsNullOrEmpty(name))
									continue;
								// Already migrated?
								if (GetValue(rootNode, name) != null)
									continue;
								// Newer?
								if (dictValues.ContainsKey(name) && dictValues[name].Version >= version)
									continue;
								dictValues[name] = new VersionedValue
								                   	{
								                   		Value = valueNode.InnerText,
								                   		Version = version
								                   	};
							}
						}
						catch (Exception) // nothing
						{
						}
					}
				}
			}
		}

		/// <summary>
		/// The name is fixed and assignments are discarded. It also fixes the file name as
		/// "WellaBex.settings".
		/// </summary>
		public override string ApplicationName {
			get {
				return "WellaBex";
			}
			set {
			}
		}

		/// <summary>
		/// Path where local settings will be stored
		/// </summary>
		protected virtual string GetAppSettingsPath()
		{
			// The folder is resolved through the service locator on every cache lookup rather than
			// being stored.
			IUserFolderLocator locator;
			GCF.GetService(out locator);
			return locator.LocalSettingsFolder;
		}

		public virtual string GetAppSettingsFilename()
		{
			return ApplicationName + ".settings";
		}

		/// <summary>
		/// Write the values into the correct config file.
		/// </summary>
		public override void SetPropertyValues(SettingsContext context, SettingsPropertyValueCollection propvals)
		{
			// The flag is set only when SetValue reports a real change in the XML. Writing
			// unchanged values therefore causes no disk write and no storage upload.
			var changed = false;
			// Iterate through the settings to be stored
			if (propvals != null)
			{
				var rootNode = GetRootNode();
				foreach (SettingsPropertyValue propval in propvals)
				{
					if (SetValue(rootNode, propval))
						changed = true;
				}
			}
			// Save the XML document to file
			if (changed)
				SaveXml();
		}

		/// <summary>
		/// Failures are logged and not rethrown, so SetPropertyValues and the migration carry on.
		/// </summary>
		private void SaveXml()
		{
			try
			{
				cachedFile.Save();
			}
			catch (Exception ex)
			{
				GCF.LogService.Log(ex, "Cannot save ClaritySettingsProvider data");
			}
		}

		public override SettingsPropertyValueCollection GetPropertyValues(SettingsContext context, SettingsPropertyCollection props)
		{
			var rootNode = GetRootNode();
			// Migration runs on every read but does nothing once the marker is set.
			MigrateFromBuiltIn(rootNode);
			// Create new collection of values
			var values = new SettingsPropertyValueCollection();
			// Iterate through the settings to be retrieved
			SettingsPropertyValue value;
			foreach (SettingsProperty setting in props)
			{
				value = new SettingsPropertyValue(setting);
				// Values just loaded are marked clean. SerializedValue comes from the element
				// text, otherwise the property default, otherwise "".
				value.IsDirty = false;
				value.SerializedValue = GetValue(rootNode, setting);
				values.Add(value);
			}
			return values;
		}

		/// <summary>
		/// The path comes from virtual methods on each access, so a subclass returning a different
		/// folder or file name gets its own cache entry. Under contention a factory may run more
		/// than once, but ConcurrentDictionary returns only the single stored instance.
		/// </summary>
		private CachedFile cachedFile
		{
			get
			{
				// look up by path
				var path = Path.Combine(this.GetAppSettingsPath(), this.GetAppSettingsFilename());
				var map = _cachedFiles.GetOrAdd(path, delegate
				                                      	{
				                                      		return new ConcurrentDictionary<Guid, CachedFile>();
				                                      	});
				return map.GetOrAdd(this.PreferenceId, delegate(Guid id)
				                                       	{
				                                       		return new CachedFile(new FileInfo(path), id);
				                                       	});
			}
		}



		private static XmlNode GetNode(XmlElement rootNode, string name)
		{
			// The name is evaluated as an XPath expression. A name that isn't valid XPath throws,
			// and the callers catch that.
			return rootNode.SelectSingleNode(name);
		}

		/// <summary>
		/// Returns null when the element is absent, unlike the overload below, which lets the
		/// migration tell "missing" from "empty".
		/// </summary>
		private static string GetValue(XmlElement rootNode, string name)
		{
			try
			{
				XmlNode settingNode = null;
				settingNode = GetNode(rootNode, name);
				if (settingNode != null)
				{
					return settingNode.InnerText;
				}
			}
			catch (Exception) // nothing
			{
			}
			return null;
		}

        private static string GetValue(XmlElement rootNode, SettingsProperty setting)
        {
            try
            {
                var settingNode = GetNode(rootNode, setting.Name);
                if(settingNode !=  null) {
                    return settingNode.InnerText;
                }
            }
            catch (Exception) // nothing
            {
            }
            // A missing element falls back to the default's string form, or "" when no default
            // exists.
            if (setting.DefaultValue != null) {
				return setting.DefaultValue.ToString();
            } else {
				return "";
            }
        }

		/// <summary>
		/// Creates the "Settings" element at document level when it is absent. It is static so
		/// CachedFile can use it both on its cached document and on a document read from storage.
		/// </summary>
		private static XmlElement GetRootNode(XmlDocument doc)
		{
			var rootNode = (XmlElement)doc.SelectSingleNode(SETTINGSROOT);
			if (rootNode == null)
			{
				rootNode = doc.CreateElement(SETTINGSROOT, "");
				doc.AppendChild(rootNode);
			}
			return rootNode;
		}

        private XmlElement GetRootNode()
        {
			var doc = this.cachedFile.Xml;
			return GetRootNode(doc);
        }

        /// <summary>
        /// Returns true when it creates a new element or when the element's inner XML differs
        /// afterwards. Writing the same value again therefore returns false.
        /// </summary>
        private static bool SetValueOnNode(XmlElement rootNode, string propName, string propSerValue)
        {
            XmlNode node = null;
            try
            {
                node = rootNode.SelectSingleNode(propName);
            }
            catch (Exception)
            {
                node = null;
            }
			var doc = rootNode.OwnerDocument;
			// CDATA is used when the value is non-empty and holds anything besides word characters
			// and whitespace. For example, "Hello world" is stored as plain text, while "1.5" or
			// "a<b" go into a CDATA section. Null or "" is stored as plain text, which leaves the
			// element empty.
			var useCdata = !string.IsNullOrEmpty(propSerValue) && !System.Text.RegularExpressions.Regex.IsMatch(propSerValue, @"^[\w\s]+$");
			
			if (node == null)
            {
                node = doc.CreateElement(propName);
                if (useCdata)
                    node.AppendChild(doc.CreateCDataSection(propSerValue));
                else
                    node.InnerText = propSerValue;
                rootNode.AppendChild(node);
                return true;
            }
            else
            {
				// Update the node value
				// Remove old childNodes
				var oldInnerXml = node.InnerXml;
				// Every old child is removed first so a previous CDATA section or text node can't
				// remain next to the new content.
				while (node.HasChildNodes)
				{
					node.RemoveChild(node.FirstChild);
				}
				if (useCdata)
					node.AppendChild(doc.CreateCDataSection(propSerValue));
				else
					((XmlElement) node).InnerText = propSerValue;
				return oldInnerXml != node.InnerXml;
            }
        }

		/// <summary>
		/// The property name becomes the element name. A null serialized value empties an existing
		/// element, or creates an empty one.
		/// </summary>
		private bool SetValue(XmlElement rootNode, SettingsPropertyValue propVal)
		{
			// no rootNode (settingsfile that should have definition isnt defiend in app.config)
			// propVal is nothing when property value not in set property values collection ...
			if (propVal != null && rootNode != null)
			{
				// to store in the config file it must be serialized, getting the serializedvalue
				// property forces the serialization if necessary.
				string propValue = null;
				if (propVal.SerializedValue == null)
					propValue = null;
				else
					propValue = propVal.SerializedValue.ToString();
				return SetValueOnNode(rootNode, propVal.Name, propValue);
			}
			return false;
		}

		/// <summary>
		/// Holds one XmlDocument per file and preference id. Xml reloads from disk only when the
		/// file's write time changes and then merges from storage. Save records the new write time
		/// so the provider's own writes don't trigger a reload.
		/// </summary>
		private class CachedFile
		{
			private readonly FileInfo _fi;
			private readonly IUserPreferenceStorage _preferenceStorage;
			private readonly Guid _preferenceId;
			private string _currentConnectionKey;

			/// <summary>
			/// Gets the unique identifier for this user preference stored in
			/// database.
			/// </summary>
			/// <value>The preference id.</value>
			public Guid PreferenceId
			{
				get { return _preferenceId; }
			}

			private readonly XmlDocument xml = new XmlDocument();
			public CachedFile(FileInfo fileInfo, Guid preferenceId)
			{
				this._fi = fileInfo;
				this._preferenceId = preferenceId;
				// Storage is resolved only for a non-empty id. If resolution fails,
				// _preferenceStorage stays null, which turns off both merging and uploading.
				if(preferenceId != Guid.Empty)
				{
					try
					{
						GCF.GetService(out _preferenceStorage, true);
					}
					catch (Exception) { }
				}
			}

			/// <summary>
			/// Merges only when the storage's ConnectionKey differs from the last one handled.
			/// Because _currentConnectionKey starts null, a null key never fetches anything. Only
			/// non-empty storage values overwrite local elements, and the flag guards against
			/// reentry.
			/// </summary>
			private void MergeFromPersistentStorage()
			{
				if(_preferenceStorage != null && !inMergePersistentStorage)
				{
					try
					{
						inMergePersistentStorage = true;
						string connectionKey = _preferenceStorage.ConnectionKey;
						if (connectionKey != _currentConnectionKey)
						{
							string document = connectionKey == null ? null : _preferenceStorage.GetUserPreferenceDocument(this.PreferenceId);
							if (string.IsNullOrEmpty(document) == false)
							{
								var xml = new XmlDocument();
								xml.LoadXml(document);
								var rootNode = ClaritySettingsProvider.GetRootNode(this.xml);
								foreach (XmlElement node in ClaritySettingsProvider.GetRootNode(xml).ChildNodes)
								{
									if (!string.IsNullOrEmpty(node.InnerText))
										ClaritySettingsProvider.SetValueOnNode(rootNode, node.Name, node.InnerText);
								}
								MarkAsMigrated(rootNode);
							}
							// The key is recorded even when the document is empty, so no fetch is
							// repeated until the key changes. After an exception the key isn't
							// recorded, so the next access retries.
							this._currentConnectionKey = connectionKey;
						}
					}
					catch (Exception except)
					{
						GCF.LogService.Notify(except, "Unable to read preferences from database");
					}
					finally
					{
						inMergePersistentStorage = false;
					}
				}
			}

			public XmlDocument Xml
			{
				get
				{
					try
					{
						_fi.Refresh();
						if (_fi.Exists)
						{
							// The document reloads when nothing has been loaded yet or the write
							// time differs. The time is recorded before loading, so a load that
							// fails is not retried until the file changes again.
							if (!(this.lastWriteUtc.HasValue && _fi.LastWriteTimeUtc == this.lastWriteUtc))
							{
								lastWriteUtc = _fi.LastWriteTimeUtc;
								var fileLock = false;
								try
								{
									// Prevent simulteneous access by blocking readers here as well.
									System.Threading.Monitor.Enter(_fi.FullName, ref fileLock);
									this.xml.Load(_fi.FullName);
								}
								finally
								{
									if (fileLock)
										System.Threading.Monitor.Exit(_fi.FullName);
								}
							}
						}
					}
					catch (Exception ex)
					{
						GCF.LogService.Notify(ex, "Unable to read preferences from disk");
					}
					// A document with no nodes, because there is no file or loading failed, gets
					// an XML declaration. GetRootNode adds the root element later.
					if (xml.ChildNodes.Count == 0)
					{
						var xmlDecl = xml.CreateXmlDeclaration("1.0", "utf-8", string.Empty);
						xml.AppendChild(xmlDecl);
					}
					this.MergeFromPersistentStorage();
					return xml;
				}
			}

			/// <summary>
			/// Exceptions propagate to SaveXml, which logs them. The upload to storage happens only
			/// after the file write succeeds.
			/// </summary>
			public void Save()
			{
				// Only storing one file so only one lock necessary
				bool fileLock = false;
				try
				{
					System.Threading.Monitor.Enter(_fi.FullName, ref fileLock);
					using (var fileStream = new SafeFileSerializer(_fi.FullName))
					using (var fs = fileStream.Create())
					{
						xml.Save(fs);
					}
					_fi.Refresh();
					// Recording the file's new time keeps the next Xml access from reloading the
					// document that was just written.
					this.lastWriteUtc = _fi.LastWriteTimeUtc;
					if (this._preferenceStorage != null)
						this._preferenceStorage.SetUserPreferenceDocument(this.PreferenceId, xml.OuterXml);
				}
				finally
				{
					if (fileLock)
						System.Threading.Monitor.Exit(_fi.FullName);
				}
			}

			/// <summary>
			/// Null until the first successful load or save, which forces the first read from disk.
			/// </summary>
			private DateTime? lastWriteUtc = null;
			private bool inMergePersistentStorage;
		}
	}
}
